Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports ZaldaNix.NET

<Collection("Servidores")>
Public Class ZaldaNixNETTests
    Implements IDisposable
    Private ReadOnly srv As Servidores
    Private ReadOnly dialogos As New CierreDeDialogos

    Public Sub New(ByVal s As Servidores)
        srv = s
        ' The program works with Spanish dates (dd/MM/yyyy)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
    End Sub

    ' A control or field of a form (Friend or Private in the program).
    Private Shared Function Miembro(ByVal obj As Object, ByVal nombre As String) As Object
        Const f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase
        Dim p As PropertyInfo = obj.GetType().GetProperty(nombre, f)
        If p IsNot Nothing Then Return p.GetValue(obj, Nothing)
        Return obj.GetType().GetField(nombre, f).GetValue(obj)
    End Function

    <Fact>
    Public Sub UsuarioDeUnGrupoVeLaOpcionQueElPermisoDelGrupoPermite()
        srv.Ejecutar("DELETE FROM Tareas")
        srv.Ejecutar("INSERT INTO Tareas (Tarea, NombreTarea) VALUES ('Z01', 'Ver costes y márgenes')")
        srv.Ejecutar("INSERT INTO Tareas (Tarea, NombreTarea) VALUES ('85', 'Configurar empresa general')")
        srv.Ejecutar("INSERT INTO Tareas (Tarea, NombreTarea) VALUES ('300', 'Seguridad')")
        Using cn As SqlConnection = srv.Conexion()
            Dim grup As New cGrup With {.CodiGrup = "CAJA", .Nom = "Cajeros", .Nivel = 1, .MiConexion = cn,
                                        .DataAlta = Format(Now, "dd/MM/yyyy"), .DataUltimaModificacio = Format(Now, "dd/MM/yyyy"),
                                        .Permisos = New Collection, .UsuarisGrup = New Collection, .taAuditoria = New DataTable}
            grup.Permisos.Add(New cPermis With {.CodiTasca = "85", .NomTasca = "Configurar empresa general", .TascaPermesa = True}, "85")
            Assert.True(grup.Gravar("A"))
            Dim usu As New CUsuari With {.CodiUsuari = "ana", .Nom = "Ana", .MiConexion = cn, .taAuditoria = New DataTable,
                                         .DataAlta = Format(Now, "dd/MM/yyyy"), .DataUltimaModificacio = Format(Now, "dd/MM/yyyy")}
            Assert.True(usu.AfegirAGrup(grup))
            Assert.True(usu.Gravar("A"))
            Assert.True(usu.GravarPertenencias())
        End Using

        Aplicacion.Usuario_Aplicacion = "ana"
        Dim frm As New MDIServer
        frm.Show()
        Try
            Assert.True(frm.OpcionMenu("General").Available)
            Assert.False(frm.OpcionMenu("Usuarios y grupos").Available)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ParametroDeEmpresaGrabadoSeLeeDeNuevo()
        Dim frm As New frmConfigurarEmpresaParametros
        frm.Show()
        Dim ta As DataTable = Miembro(frm, "taParametros")
        Dim ed As New frmConfigurarEmpresaParametrosEditar
        ed.InicializarForm(ta, "", "", True, False)
        ' The program shows it with ShowDialog; a hidden form's buttons do not click
        ed.Show()
        Miembro(ed, "TextBox1").Text = "General"
        Miembro(ed, "TextBox2").Text = "Moneda"
        Miembro(ed, "TextBox3").Text = "EUR"
        Miembro(ed, "BtAceptar").PerformClick()
        Miembro(frm, "Button1").PerformClick()

        Using cn As SqlConnection = srv.Conexion()
            Assert.Equal("EUR", Aplicacion.Parametro(cn, "General", "Moneda"))
        End Using
    End Sub

    <Fact>
    Public Sub CopiaDeSeguridadYRestauracionDevuelvenLasFilas()
        Dim sCarpeta As String = Path.Combine(srv.Carpeta, "copias")
        Directory.CreateDirectory(sCarpeta)
        srv.Ejecutar("INSERT INTO Marcas (Fabricante, Marca, Descripcion) VALUES ('F1', 'M1', 'Marca uno')")
        Dim lFilas As Long = srv.Ejecutar("SELECT COUNT(*) FROM Marcas")

        Assert.True(Aplicacion.RealizarCopiaSeguridad(sCarpeta, "EMPRESA", Aplicacion.Servidor, "sa", Servidores.Clave))
        srv.Ejecutar("DELETE FROM Marcas")
        Assert.Equal(0, CInt(srv.Ejecutar("SELECT COUNT(*) FROM Marcas")))

        Assert.True(Aplicacion.RestaurarCopia(Path.Combine(sCarpeta, "EMPRESA.bak"), "EMPRESA", Aplicacion.Servidor, "sa", Servidores.Clave))
        Assert.Equal(lFilas, CLng(srv.Ejecutar("SELECT COUNT(*) FROM Marcas")))
    End Sub

    <Fact>
    Public Sub ElPeriodoDePruebaCuentaLosDiasDesdeSuFicheroDeFecha()
        Dim sFecha As String = Environment.SystemDirectory & "\eKernel32.dll"
        Dim sLic As String = Application.StartupPath & "\Vge.lic"
        Dim sGuardado As String = Nothing
        If File.Exists(sFecha) Then sGuardado = File.ReadAllText(sFecha, System.Text.Encoding.Default) : File.Delete(sFecha)
        Try
            ' The machine id settles after its first calls (they set Options.ini [Modo])
            Dim sNumero As String = Licencia.NumeroRegistro()
            While sNumero <> Licencia.NumeroRegistro()
                sNumero = Licencia.NumeroRegistro()
            End While
            Licencia.tRegistro = New Licencia.Register With {.NomEmpresa = "Prueba", .NomUsuari = "Ana", .NumSerie = "1007005003",
                                                             .NumRegistre = sNumero, .Clau = ""}
            Licencia.Registrar()
            Assert.True(File.Exists(sFecha))

            For Each iDias As Integer In New Integer() {10, 31}
                ' The registration date (line 4 of the date file) moved iDias back
                Dim lineas As String() = File.ReadAllLines(sFecha, System.Text.Encoding.Default)
                lineas(3) = Aplicacion.Encriptar(New String("$"c, 25) & "@" & Format(Now.AddDays(-iDias), "ddMMyy") & "@" & New String("%"c, 22), True)
                File.WriteAllLines(sFecha, lineas, System.Text.Encoding.Default)

                Licencia.InicializarRegistro()
                If iDias = 10 Then
                    Assert.Equal(Licencia.EstatSerialitzacio.SerialitzatNoActivat, Licencia.tRegistro.Estat)
                    Assert.Equal(20, Licencia.tRegistro.QuedanDias)
                Else
                    Assert.Equal(Licencia.EstatSerialitzacio.Caducat, Licencia.tRegistro.Estat)
                End If
            Next
        Finally
            File.Delete(sFecha)
            File.Delete(sLic)
            If sGuardado IsNot Nothing Then File.WriteAllText(sFecha, sGuardado, System.Text.Encoding.Default)
        End Try
    End Sub

    ' A message box shown by the program is an error of the job under test
    Public Sub Dispose() Implements IDisposable.Dispose
        dialogos.Dispose()
        Assert.Empty(dialogos.Textos)
    End Sub
End Class
