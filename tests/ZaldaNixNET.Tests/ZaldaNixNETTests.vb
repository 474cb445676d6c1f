' Tests that drive the program's forms and classes against the shared EMPRESA database, which the
' "Servidores" collection fixture starts once. xUnit builds a new instance for each test. The
' constructor resets the program's file paths and culture, and each instance owns a
' CierreDeDialogos that closes message boxes and records their text. Dispose asserts that no text
' is left, so a test that expects a message must remove it first. Forms are shown, their controls
' are reached through Miembro and their private handlers through Llamar. Because every test uses
' the same database, several delete the rows they add in Finally.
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
    ''' <summary>
    ''' The CierreDeDialogos timer starts when the instance is built, so it is already watching
    ''' while the test runs.
    ''' </summary>
    Private ReadOnly dialogos As New CierreDeDialogos

    Public Sub New(ByVal s As Servidores)
        srv = s
        ' Tests that show the main form or read the licence move the program's files elsewhere.
        ' This call points them back at the bin folder before each test.
        Servidores.FicherosDelPrograma()
        ' The program works with Spanish dates (dd/MM/yyyy)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
    End Sub

    ' A control or field of a form (Friend or Private in the program).
    Private Shared Function Miembro(ByVal obj As Object, ByVal nombre As String) As Object
        ' IgnoreCase lets a name match in any letter case. Controls declared WithEvents compile to
        ' properties in VB, so properties are tried first and plain fields second. If neither
        ' exists, GetField returns Nothing and the call throws NullReferenceException.
        Const f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase
        Dim p As PropertyInfo = obj.GetType().GetProperty(nombre, f)
        If p IsNot Nothing Then Return p.GetValue(obj, Nothing)
        Return obj.GetType().GetField(nombre, f).GetValue(obj)
    End Function

    ' A private method of a form, called as the program's own handler calls it.
    Private Shared Function Llamar(ByVal obj As Object, ByVal nombre As String, ParamArray args As Object()) As Object
        ' GetMethod is called without parameter types, so the name must not be overloaded or
        ' AmbiguousMatchException follows. An exception thrown inside the method reaches the test
        ' wrapped in TargetInvocationException.
        Return obj.GetType().GetMethod(nombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(obj, args)
    End Function

    ' A new company made as Bases de datos > Nueva makes it: the shipped template copied and attached.
    Private Sub NuevaEmpresa(ByVal sNombre As String)
        Dim frm As New frmBD
        frm.CargarServidores()
        ' Opening it lists the server's databases with the dialog's default login, which README's server
        ' does not take (no VgeSecur.ini): the user types the login
        dialogos.Textos.RemoveAll(Function(t) t.StartsWith("Error abriendo empresa Login failed"))
        frm.Accion = "Nueva"
        frm.Show()
        Miembro(frm, "cbServidor").Text = Aplicacion.Servidor
        Miembro(frm, "txtUsuario").Text = "vg"
        Miembro(frm, "txtPwd").Text = Servidores.Clave
        ' The database files go into the fixture's temporary folder, which its Dispose deletes.
        Miembro(frm, "txtUbicacion").Text = srv.Carpeta
        Miembro(frm, "txtNombre").Text = sNombre
        ' The form is shown first because PerformClick does nothing on a hidden form.
        Miembro(frm, "BtAceptar").PerformClick()
    End Sub

    ' Eliminar datos shown and connected to the company, as the user does it.
    Private Shared Function EliminarDatosConectado() As frmEliminarDatos
        Dim frm As New frmEliminarDatos
        frm.Show()
        Miembro(frm, "cbServidor").Text = Aplicacion.Servidor
        Miembro(frm, "txtUsuario").Text = "vg"
        Miembro(frm, "txtPwd").Text = Servidores.Clave
        ' Entering the list of databases fills it
        Miembro(frm, "cbBases").Focus()
        Miembro(frm, "cbBases").Text = "EMPRESA"
        Miembro(frm, "btConectar").PerformClick()
        Return frm
    End Function

    <Fact>
    Public Sub UsuarioDeUnGrupoVeLaOpcionQueElPermisoDelGrupoPermite()
        ' Tareas is emptied and refilled, so the group's single permission, task 85, is the only
        ' one granted among exactly these three tasks.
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

        ' The user is set before the main form is shown, and the menu's Available flags are read
        ' right after Show.
        Aplicacion.Usuario_Aplicacion = "ana"
        Dim frm As New MDIServer
        frm.Show()
        Try
            Assert.True(frm.OpcionMenu("General").Available)
            Assert.False(frm.OpcionMenu("Usuarios y grupos").Available)
        Finally
            ' Disposing in Finally keeps the main form from staying open for later tests when an
            ' assertion fails.
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ParametroDeEmpresaGrabadoSeLeeDeNuevo()
        Dim frm As New frmConfigurarEmpresaParametros
        frm.Show()
        ' The editor is handed this form's own parameter table. A row accepted in the editor is
        ' therefore what the parent's Button1 then writes.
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
            ' The value is read on a fresh connection, so the test checks the database and not the
            ' form's table.
            Assert.Equal("EUR", Aplicacion.Parametro(cn, "General", "Moneda"))
        End Using
    End Sub

    <Fact>
    Public Sub ParametroSinValorSigueEnElEditorHastaCompletarlo()
        Dim frm As New frmConfigurarEmpresaParametros
        frm.Show()
        Dim ta As DataTable = Miembro(frm, "taParametros")
        Dim ed As New frmConfigurarEmpresaParametrosEditar
        ed.InicializarForm(ta, "", "", True, False)
        ed.Show()
        Miembro(ed, "TextBox1").Text = "General"
        Miembro(ed, "TextBox2").Text = "Divisa"
        ' Aceptar with no value: the editor says so and stays open with what was typed
        Miembro(ed, "BtAceptar").PerformClick()
        Assert.Equal({"No se puede grabar el registro sin un valor asociado."}, dialogos.Textos.ToArray())
        ' The expected message is cleared so Dispose's empty check does not fail.
        dialogos.Textos.Clear()
        Assert.False(ed.IsDisposed)
        Miembro(ed, "TextBox3").Text = "USD"
        Miembro(ed, "BtAceptar").PerformClick()
        ' Closing a form shown with Show disposes it, so IsDisposed tells whether the editor
        ' accepted the row.
        Assert.True(ed.IsDisposed)
        Miembro(frm, "Button1").PerformClick()
        Try
            Using cn As SqlConnection = srv.Conexion()
                Assert.Equal("USD", Aplicacion.Parametro(cn, "General", "Divisa"))
            End Using
        Finally
            ' The test removes its own row because the database is shared.
            srv.Ejecutar("DELETE FROM EmpresaParametros WHERE Seccion='General' AND Clave='Divisa'")
        End Try
    End Sub

    <Fact>
    Public Sub CopiaDeSeguridadYRestauracionDevuelvenLasFilas()
        Dim sCarpeta As String = Path.Combine(srv.Carpeta, "copias")
        Directory.CreateDirectory(sCarpeta)
        srv.Ejecutar("INSERT INTO Marcas (Fabricante, Marca, Descripcion) VALUES ('F1', 'M1', 'Marca uno')")
        ' The count includes rows left by other tests, so it is compared with itself after the
        ' restore rather than with a fixed number.
        Dim lFilas As Long = srv.Ejecutar("SELECT COUNT(*) FROM Marcas")

        Assert.True(Aplicacion.RealizarCopiaSeguridad(sCarpeta, "EMPRESA", Aplicacion.Servidor, "vg", Servidores.Clave))
        srv.Ejecutar("DELETE FROM Marcas")
        ' The table must be empty here, so the final equality proves that the restore brought the
        ' rows back.
        Assert.Equal(0, CInt(srv.Ejecutar("SELECT COUNT(*) FROM Marcas")))

        ' A restore needs the database to itself (SQL Server refuses it while others use it): the idle
        ' connections earlier tests left in the pool are let go first
        SqlConnection.ClearAllPools()
        ' RealizarCopiaSeguridad left the backup as EMPRESA.bak in the given folder.
        Assert.True(Aplicacion.RestaurarCopia(Path.Combine(sCarpeta, "EMPRESA.bak"), "EMPRESA", Aplicacion.Servidor, "vg", Servidores.Clave))
        Assert.Equal(lFilas, CLng(srv.Ejecutar("SELECT COUNT(*) FROM Marcas")))
    End Sub

    <Fact>
    Public Sub ElPeriodoDePruebaCuentaLosDiasDesdeSuFicheroDeFecha()
        Dim sFecha As String = Environment.SystemDirectory & "\eKernel32.dll"
        Dim sLic As String = Application.StartupPath & "\Vge.lic"
        Dim sGuardado As String = Nothing
        ' In a single-line If, both statements after the colon run only when the file exists. The
        ' original is kept in the system encoding and put back in Finally.
        If File.Exists(sFecha) Then sGuardado = File.ReadAllText(sFecha, System.Text.Encoding.Default) : File.Delete(sFecha)
        ' A new install: no Options.ini yet. The number Licencias > Registrar shows is the first one read
        File.Delete(Application.StartupPath & "\Options.ini")
        Try
            Dim sNumero As String = Licencia.NumeroRegistro()
            Licencia.tRegistro = New Licencia.Register With {.NomEmpresa = "Prueba", .NomUsuari = "Ana", .NumSerie = "1007005003",
                                                             .NumRegistre = sNumero, .Clau = ""}
            ' Registrar is expected to create the date file, which the loop then edits.
            Licencia.Registrar()
            Assert.True(File.Exists(sFecha))

            For Each iDias As Integer In New Integer() {10, 31}
                ' The registration date (line 4 of the date file) moved iDias back
                Dim lineas As String() = File.ReadAllLines(sFecha, System.Text.Encoding.Default)
                ' Index 3 is the file's fourth line. The date is written as ddMMyy between "@"
                ' signs and padded with 25 "$" and 22 "%", then encrypted.
                lineas(3) = Aplicacion.Encriptar(New String("$"c, 25) & "@" & Format(Now.AddDays(-iDias), "ddMMyy") & "@" & New String("%"c, 22), True)
                File.WriteAllLines(sFecha, lineas, System.Text.Encoding.Default)

                ' InicializarRegistro reads the date file again, so the state comes from the
                ' edited line. With 10 days back it must be SerialitzatNoActivat with 20 days
                ' left; with 31 days back it must be Caducat.
                Licencia.InicializarRegistro()
                If iDias = 10 Then
                    Assert.Equal(Licencia.EstatSerialitzacio.SerialitzatNoActivat, Licencia.tRegistro.Estat)
                    Assert.Equal(20, Licencia.tRegistro.QuedanDias)
                Else
                    Assert.Equal(Licencia.EstatSerialitzacio.Caducat, Licencia.tRegistro.Estat)
                End If
            Next
        Finally
            ' The test's own files are deleted before the saved original is restored, so the
            ' original is not overwritten.
            File.Delete(sFecha)
            File.Delete(sLic)
            If sGuardado IsNot Nothing Then File.WriteAllText(sFecha, sGuardado, System.Text.Encoding.Default)
        End Try
    End Sub

    <Fact>
    Public Sub CRMInternetEInformesGrabanYSeLeenDeNuevo()
        ' CRM: a new area
        Dim crm As New frmConfigurarEmpresaCRM
        crm.Show()
        Miembro(crm, "Button2").PerformClick()
        Miembro(crm, "TextBox2").Focus()
        Miembro(crm, "TextBox2").Text = "Reparaciones"
        ' Leaving the box (for the button) writes it to the area
        Miembro(crm, "BtAceptar").Focus()
        Miembro(crm, "BtAceptar").PerformClick()
        crm.Dispose()
        ' ExecuteScalar returns the first row. Ordering by Id DESC makes that the newest area of
        ' section A.
        Assert.Equal("Reparaciones", srv.Ejecutar("SELECT Descripcion FROM PartesConfiguracion WHERE Seccion='A' ORDER BY Id DESC"))

        ' Internet: a new on-line shop
        Dim net As New frmConfigurarEmpresaInternet
        net.Show()
        Dim ps As New frmTiendaPSEditar
        ' The shop editor works on the parent's connection and its taPS table, so Button1 of the
        ' parent saves what the editor accepted.
        ps.InicializarForm(Miembro(net, "MiConexion"), Miembro(net, "taPS"), 0)
        ps.Show()
        ' Fields are found by name in the panel. Controls returns Nothing for an unknown name,
        ' which would throw here.
        Miembro(ps, "pnDatos").Controls("NumeroDeTienda").Text = "7"
        Miembro(ps, "pnDatos").Controls("Tarifa").Text = "WEB"
        Miembro(ps, "BtAceptar").PerformClick()
        Miembro(net, "Button1").PerformClick()
        Assert.Equal("WEB", srv.Ejecutar("SELECT Tarifa FROM EmpresaTiendaOnLine WHERE NumeroDeTienda=7"))

        ' Informes: a new report, typed in the dialog Nuevo opens, then Cerrar
        Dim inf As New frmConfigurarEmpresaInformes
        inf.Show()
        ' Nuevo's click returns only once its editor is closed. A timer on the same UI thread
        ' fills in and accepts the editor meanwhile, and it stops itself first so it acts only
        ' once.
        Dim tmr As New Windows.Forms.Timer With {.Interval = 300, .Enabled = True}
        AddHandler tmr.Tick, Sub()
                                 For Each ed As frmConfigurarEmpresaInformesEditar In Application.OpenForms.OfType(Of frmConfigurarEmpresaInformesEditar).ToList()
                                     tmr.Stop()
                                     Miembro(ed, "TextBox2").Text = "FacturaCliente"
                                     Miembro(ed, "BtAceptar").PerformClick()
                                 Next
                             End Sub
        Miembro(inf, "Button2").PerformClick()
        Miembro(inf, "Button1").PerformClick()
        ' Exactly one row is expected, so a report saved twice would fail the test.
        Assert.Equal(1, CInt(srv.Ejecutar("SELECT COUNT(*) FROM EmpresaInformes WHERE Valor='FacturaCliente'")))
    End Sub

    <Fact>
    Public Sub TraspasoDeSeguridadCopiaUsuariosGruposYPermisosAOtraEmpresa()
        Using cn As SqlConnection = srv.Conexion()
            Dim grup As New cGrup With {.CodiGrup = "ALM", .Nom = "Almacén", .Nivel = 2, .MiConexion = cn,
                                        .DataAlta = Format(Now, "dd/MM/yyyy"), .DataUltimaModificacio = Format(Now, "dd/MM/yyyy"),
                                        .Permisos = New Collection, .UsuarisGrup = New Collection, .taAuditoria = New DataTable}
            grup.Permisos.Add(New cPermis With {.CodiTasca = "U0603", .NomTasca = "Traspasos de seguridad", .TascaPermesa = True}, "U0603")
            Assert.True(grup.Gravar("A"))
            Dim usu As New CUsuari With {.CodiUsuari = "luis", .Nom = "Luis", .MiConexion = cn, .taAuditoria = New DataTable,
                                         .DataAlta = Format(Now, "dd/MM/yyyy"), .DataUltimaModificacio = Format(Now, "dd/MM/yyyy")}
            Assert.True(usu.AfegirAGrup(grup))
            Assert.True(usu.Gravar("A"))
            Assert.True(usu.GravarPertenencias())
        End Using
        NuevaEmpresa("EMPRESA2")
        ' Remove drops only the first exact match of the success message NuevaEmpresa leaves.
        dialogos.Textos.Remove("La base de datos se ha creado correctamente.")

        ' Luis, of the group allowed to transfer, transfers to the second company, and again once Marta is added
        Aplicacion.Usuario_Aplicacion = "luis"
        Dim frm As New frmSeguretat
        frm.Show()
        Llamar(frm, "TraspassarSSAEmpresa", "EMPRESA2", Aplicacion.Servidor)
        Using cn As SqlConnection = srv.Conexion()
            Assert.True(New CUsuari With {.CodiUsuari = "marta", .Nom = "Marta", .MiConexion = cn, .taAuditoria = New DataTable,
                                          .DataAlta = Format(Now, "dd/MM/yyyy"), .DataUltimaModificacio = Format(Now, "dd/MM/yyyy")}.Gravar("A"))
        End Using
        ' The second transfer goes into a company that already holds the first one's rows. Equal
        ' counts in all five tables show the new user arrived without duplicating earlier rows.
        Llamar(frm, "TraspassarSSAEmpresa", "EMPRESA2", Aplicacion.Servidor)
        frm.Dispose()
        For Each sTabla As String In New String() {"Usuarios", "Grupos", "Pertenencias", "PermisosGrupos", "PermisosUsuarios"}
            ' The three-part name reads the second database on the same server and connection.
            Assert.Equal(srv.Ejecutar("SELECT COUNT(*) FROM " & sTabla), srv.Ejecutar("SELECT COUNT(*) FROM EMPRESA2.dbo." & sTabla))
        Next
        Assert.Equal(1, CInt(srv.Ejecutar("SELECT COUNT(*) FROM EMPRESA2.dbo.Pertenencias WHERE Usuario='luis' AND Grupo='ALM'")))
    End Sub

    <Fact>
    Public Sub NuevaBaseDeDatosCreaUnaEmpresaQueAbre()
        NuevaEmpresa("NUEVA")
        ' Only the success message may remain, because NuevaEmpresa already dropped the login
        ' error.
        Assert.Equal({"La base de datos se ha creado correctamente."}, dialogos.Textos.ToArray())
        dialogos.Textos.Clear()
        ' The new company opens, with the tables and columns of a company made from the schema
        Using cn As New SqlConnection(srv.CadenaConexion.Replace("EMPRESA", "NUEVA"))
            cn.Open()
            Const sColumnas As String = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS"
            ' An equal total of columns in INFORMATION_SCHEMA.COLUMNS shows the new company has
            ' the same schema. An empty Empresa table shows it carries no data.
            Assert.Equal(srv.Ejecutar(sColumnas), New SqlCommand(sColumnas, cn).ExecuteScalar())
            Assert.Equal(0, CInt(New SqlCommand("SELECT COUNT(*) FROM Empresa", cn).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub VentanaDeLicenciaSinLicenciaDiceNoRegistrado()
        File.Delete(Application.StartupPath & "\Vge.lic")
        ' The licence record as the program starts
        Licencia.tRegistro = New Licencia.Register
        Dim frm As New frmLicencia
        frm.Show()
        Assert.Equal("NO REGISTRADO", Miembro(frm, "lbNoReg").Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub EliminarDatosPoneLaFechaMasAntiguaConHora()
        ' The row carries a time of day, but only the date part of the picker is compared below.
        srv.Ejecutar("INSERT INTO DiarioCaja (Fecha, Tienda, Caja) VALUES ('2025-03-10 14:30:00', 1, 1)")
        Dim frm As frmEliminarDatos = EliminarDatosConectado()
        Miembro(frm, "TbEliminar").SelectedTab = Miembro(frm, "TbVarios")
        Miembro(frm, "ckVariosDiario").Checked = True
        Assert.Equal(New Date(2025, 3, 10), Miembro(frm, "DTDiarioD").Value.Date)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ControlDePresenciaSinHorarioAnualSacaElInforme()
        srv.Ejecutar("INSERT INTO Vendedores (Vendedor, Nombre, Obsoleto) VALUES (5, 'Eva', 0)")
        ' Entry at 09:00 and exit at 13:30 the same day give 4 h 30 min, the "04:30:00" expected
        ' in the report.
        srv.Ejecutar("INSERT INTO TPVControlHorario (Tienda, Caja, Vendedor, Fecha, ConceptoId) VALUES (1, 1, 5, '" & Format(Today, "yyyy-MM-dd") & " 09:00:00', 'HE')")
        srv.Ejecutar("INSERT INTO TPVControlHorario (Tienda, Caja, Vendedor, Fecha, ConceptoId) VALUES (1, 1, 5, '" & Format(Today, "yyyy-MM-dd") & " 13:30:00', 'HS')")
        Dim frm As New frmControlPresencia
        frm.Show()
        ' Accepting writes reports\ControlHorario.xml, which is read back below.
        Miembro(frm, "BtAceptar").PerformClick()
        frm.Dispose()
        Dim ds As New DataSet
        ds.ReadXml(Aplicacion.ObtenerDirectorioVge() & "reports\ControlHorario.xml")
        ' Only the first 8 characters, hh:mm:ss, are compared.
        Assert.Equal("04:30:00", ds.Tables("VendedoresHorario").Rows(0)("SumTotalTiempo").ToString.Substring(0, 8))
    End Sub

    <Fact>
    Public Sub NivelDeGrupoGrabadoEsElMostrado()
        ' The groups of the company, as Usuarios y grupos loads them
        Dim grups As New cGrups With {.MiConexion = srv.Conexion()}
        ' The groups are loaded before the form opens, as the users-and-groups screen loads them.
        grups.ObtenirGrups()
        Dim frm As New frmDataG With {.MiConexion = grups.MiConexion, .GrupsAplicacio = grups}
        frm.Show()
        Miembro(frm, "TextBoxCodigoGrupo").Text = "VEN"
        Miembro(frm, "TextBoxNombreGrupo").Text = "Ventas"
        ' The level is taken from the form as shown, so the assertion checks that the saved level
        ' matches the displayed one.
        Dim iNivel As Integer = Miembro(frm, "NivelSeguridad").Value
        Miembro(frm, "btAceptar").PerformClick()
        frm.Grup.taAuditoria = New DataTable
        Assert.True(frm.Grup.Gravar("A"))
        Assert.Equal(CStr(iNivel), srv.Ejecutar("SELECT Nivel FROM Grupos WHERE Codigo='VEN'"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub SesionesAbiertasListaLasSesiones()
        ' A till connected to the company (the list shows the programs that give their name)
        Using tpv As New SqlConnection(srv.CadenaConexion & ";Application Name=" & Aplicacion.NOM_APLICACIO_TPV)
            tpv.Open()
            Dim frm As New frmUsuarios
            frm.Show()
            Dim lv As ListView = Miembro(frm, "lvUsers")
            ' This session must be the first item, shown as database and program name.
            Assert.Equal("EMPRESA (" & Aplicacion.NOM_APLICACIO_TPV & ")", lv.Items(0).SubItems(1).Text)
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub UsuarioSinMarcaDeEnvioSmtpSaleEnUsuariosYGrupos()
        ' A user as the till's central service writes it (no SMTP sending flag); the administrator
        ' may manage users
        srv.Ejecutar("INSERT INTO Usuarios (Codigo, Clave, Credenciales) VALUES ('tienda1', 'pw', 1)")
        srv.Ejecutar("INSERT INTO PermisosUsuarios (Codigo, Tarea, Escritura) VALUES ('Administrador', 'U0601', 1)")
        Aplicacion.Usuario_Aplicacion = ""
        Try
            Dim frm As New frmSeguretat
            frm.Show()
            Application.DoEvents()
            ' The user opens the Usuarios tab
            Miembro(frm, "TabSeguretat").SelectedTab = Miembro(frm, "TabUsuarios")
            ' Items are keyed by user code, so ContainsKey finds the row.
            Assert.True(CType(Miembro(frm, "ListUsuarios"), ListView).Items.ContainsKey("tienda1"))
            frm.Dispose()
        Finally
            srv.Ejecutar("DELETE FROM Usuarios WHERE Codigo='tienda1'")
            srv.Ejecutar("DELETE FROM PermisosUsuarios WHERE Codigo='Administrador'")
        End Try
    End Sub

    <Fact>
    Public Sub ParametroSinMarcaDeAlternativoSeLee()
        ' A parameter row as other programs write it (no Alternativo)
        srv.Ejecutar("INSERT INTO EmpresaParametros (Seccion, Clave, Valor) VALUES ('General', 'UsuariosForzarNivel', 'S')")
        Try
            Using cn As SqlConnection = srv.Conexion()
                Assert.Equal("S", Aplicacion.Parametro(cn, "General", "UsuariosForzarNivel"))
            End Using
        Finally
            srv.Ejecutar("DELETE FROM EmpresaParametros WHERE Seccion='General' AND Clave='UsuariosForzarNivel'")
        End Try
    End Sub

    <Fact>
    Public Sub EliminarMovimientosDeClienteDejaElSaldoAgrupado()
        ' Two debits, 100 on 10 March and 50 on 12 March, are both after the start date 1 January.
        ' Deleting them must leave one movement of 100 + 50 = 150 dated today.
        srv.Ejecutar("INSERT INTO MovimientosCliente (CodigoCliente, Cuenta, Fecha, CodigoConcepto, Serie, Importe, DH) VALUES (7, '430007', '2025-03-10', 'FAC', 'A', 100, 'D')")
        srv.Ejecutar("INSERT INTO MovimientosCliente (CodigoCliente, Cuenta, Fecha, CodigoConcepto, Serie, Importe, DH) VALUES (7, '430007', '2025-03-12', 'FAC', 'A', 50, 'D')")
        Dim frm As frmEliminarDatos = EliminarDatosConectado()
        Miembro(frm, "TbEliminar").SelectedTab = Miembro(frm, "TbMov")
        Miembro(frm, "ckMovClientes").Checked = True
        Miembro(frm, "DTMovClientesD").Value = New Date(2025, 1, 1)
        ' As Aceptar runs it once the user confirms
        Assert.True(Llamar(frm, "EliminandoDatos"))
        frm.Dispose()
        ' The movements up to today are left as one grouped movement, dated today, with their sum
        Assert.Equal(1, CInt(srv.Ejecutar("SELECT COUNT(*) FROM MovimientosCliente WHERE CodigoCliente=7")))
        Assert.Equal(150D, CDec(srv.Ejecutar("SELECT Importe FROM MovimientosCliente WHERE CodigoCliente=7")))
        ' The date is compared with Today at midnight, so the grouped row must have no time part.
        Assert.Equal(Today, CDate(srv.Ejecutar("SELECT Fecha FROM MovimientosCliente WHERE CodigoCliente=7")))
    End Sub

    <Fact>
    Public Sub ControlDePresenciaLimitaUnMarcajeDeMasDeUnDia()
        ' The stored maximum is 12 hours between clockings.
        srv.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'ControlHorario', 'MaxHorasEntreMarcaje', '12')")
        srv.Ejecutar("INSERT INTO Vendedores (Vendedor, Nombre, Obsoleto) VALUES (6, 'Leo', 0)")
        ' Entry yesterday, exit forgotten until today: 25 hours
        srv.Ejecutar("INSERT INTO TPVControlHorario (Tienda, Caja, Vendedor, Fecha, ConceptoId) VALUES (1, 1, 6, '" & Format(Today.AddDays(-1), "yyyy-MM-dd") & " 09:00:00', 'HE')")
        ' From 09:00 yesterday to 10:00 today is 25 hours, above the 12-hour limit, so the report
        ' must show "12:00:00".
        srv.Ejecutar("INSERT INTO TPVControlHorario (Tienda, Caja, Vendedor, Fecha, ConceptoId) VALUES (1, 1, 6, '" & Format(Today, "yyyy-MM-dd") & " 10:00:00', 'HS')")
        Try
            Dim frm As New frmControlPresencia
            frm.Show()
            Miembro(frm, "cbVendedores").SelectedItem = "6 - Leo"
            ' "Ayer" takes the day of the entry clocking.
            Miembro(frm, "cbPeriodo").SelectedItem = "Ayer"
            Miembro(frm, "BtAceptar").PerformClick()
            frm.Dispose()
        Finally
            ' The parameter is removed only after the form has written the report, so the limit
            ' still applies.
            srv.Ejecutar("DELETE FROM TPVParametros WHERE Seccion='ControlHorario'")
        End Try
        Dim ds As New DataSet
        ds.ReadXml(Aplicacion.ObtenerDirectorioVge() & "reports\ControlHorario.xml")
        Assert.Equal("12:00:00", ds.Tables("VendedoresHorario").Rows(0)("SumTotalTiempo").ToString)
    End Sub

    <Fact>
    Public Sub SeleccionDeTablasConservaLaUltimaTablaElegida()
        ' Copia personalizada > Tablas, opened again on the list it saved ("A;B", no trailing ";")
        Dim frm As New frmSeleccionTablas With {.Conexion = srv.CadenaConexion, .Tablas = "Bancos;Auditoria"}
        frm.Show()
        Miembro(frm, "BtAceptar").PerformClick()
        ' With no trailing ";", the last table is the one most at risk of being lost, so Auditoria
        ' is the one checked.
        Assert.Contains("Auditoria", Split(frm.Tablas, ";"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub AlmacenGrabaLaSeleccionPorAntiguedad()
        Dim frm As New frmConfigurarEmpresaAlmacen
        frm.Show()
        Miembro(frm, "RadioButton5").Checked = True
        Miembro(frm, "RadioButton9").Checked = True
        Miembro(frm, "Button1").PerformClick()
        Miembro(frm, "btAceptar").PerformClick()
        Assert.Equal("A", srv.Ejecutar("SELECT TipoSeleccion FROM Empresa"))
    End Sub

    <Fact>
    Public Sub GeneralAceptadaGuardaLaPoblacionYLaFechaDeCierreQueTenia()
        ' The form is accepted without changes, so the NULL closing date and the stored population
        ' must come back unchanged.
        srv.Ejecutar("UPDATE Empresa SET FechaCierre=NULL, CodigoPostal='17001', Poblacion='Girona'")
        Dim frm As New frmConfigurarEmpresaGeneral
        frm.Show()
        Miembro(frm, "btAceptar").PerformClick()
        Assert.Equal(DBNull.Value, srv.Ejecutar("SELECT FechaCierre FROM Empresa"))
        Assert.Equal("Girona", srv.Ejecutar("SELECT Poblacion FROM Empresa"))
    End Sub

    <Fact>
    Public Sub FabricacionGrabaUnaCasillaConElUltimoNumeroDeOrdenYaUsado()
        srv.Ejecutar("UPDATE Empresa SET UltimoNumeroOrdenFabricacion='5', CalculoNecesidadesModoExtendido=0")
        ' An order numbered 5 already exists, matching the stored last number.
        srv.Ejecutar("INSERT INTO OrdenesFabricacion (NumeroOF) VALUES (5)")
        Dim frm As New frmConfigurarEmpresaFabricacion
        frm.Show()
        ' The order number box shows the stored 5 (Mono leaves a Text-bound NumericUpDown's Value at 0)
        Miembro(frm, "NumericUpDown2").Value = 5
        ' Focus is moved as a user would, so the checkbox's enter and leave events run before the
        ' save.
        Miembro(frm, "CheckBox5").Focus()
        Miembro(frm, "CheckBox5").Checked = True
        Miembro(frm, "btAceptar").Focus()
        Miembro(frm, "btAceptar").PerformClick()
        ' A bit column comes back as Boolean.
        Assert.Equal(True, srv.Ejecutar("SELECT CalculoNecesidadesModoExtendido FROM Empresa"))
    End Sub

    <Fact>
    Public Sub InformeNuevoTrasElNueveEsElDiez()
        srv.Ejecutar("DELETE FROM EmpresaInformes")
        ' With only ALBARAN 9 present, Nuevo must propose ALBARAN 10. The number has to be raised
        ' numerically: compared as text, "ALBARAN 9" sorts after "ALBARAN 10".
        srv.Ejecutar("INSERT INTO EmpresaInformes (Clave, Valor, Documento) VALUES ('ALBARAN 9', 'Albaran', '0')")
        Dim inf As New frmConfigurarEmpresaInformes
        inf.Show()
        Dim sClave As String = Nothing
        Dim tmr As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler tmr.Tick, Sub()
                                 For Each ed As frmConfigurarEmpresaInformesEditar In Application.OpenForms.OfType(Of frmConfigurarEmpresaInformesEditar).ToList()
                                     tmr.Stop()
                                     ' The proposed key is captured, and the editor is closed
                                     ' without accepting.
                                     sClave = Miembro(ed, "TextBox1").Text
                                     ed.Close()
                                 Next
                             End Sub
        Miembro(inf, "Button2").PerformClick()
        inf.Dispose()
        srv.Ejecutar("DELETE FROM EmpresaInformes")
        Assert.Equal("ALBARAN 10", sClave)
    End Sub

    <Fact>
    Public Sub ArchivoAceptaUnNombreQueAcabaComoUnaDimension()
        Dim frm As New frmConfigurarEmpresaArchivo
        frm.Show()
        ' "Ante" (suede) is how FABRICANTE ends, but no dimension of that name exists
        Miembro(frm, "TextBox1").Focus()
        Miembro(frm, "TextBox1").Text = "Ante"
        ' Moving focus away runs the text box's validation, and the text must still be "Ante"
        ' afterwards.
        Miembro(frm, "TextBox2").Focus()
        Assert.Equal("Ante", Miembro(frm, "TextBox1").Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub InformeQueNoSePuedeGrabarLoDiceAlCerrar()
        srv.Ejecutar("DELETE FROM EmpresaInformes")
        ' With ALBARAN 1 present, Nuevo proposes ALBARAN 2. The insert below takes that same key.
        srv.Ejecutar("INSERT INTO EmpresaInformes (Clave, Valor, Documento) VALUES ('ALBARAN 1', 'Albaran', '0')")
        Dim inf As New frmConfigurarEmpresaInformes
        inf.Show()
        ' Nuevo: the report ALBARAN 2, typed in the dialog
        Dim tmr As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler tmr.Tick, Sub()
                                 For Each ed As frmConfigurarEmpresaInformesEditar In Application.OpenForms.OfType(Of frmConfigurarEmpresaInformesEditar).ToList()
                                     tmr.Stop()
                                     Miembro(ed, "TextBox2").Text = "AlbaranValorado"
                                     Miembro(ed, "BtAceptar").PerformClick()
                                 Next
                             End Sub
        Miembro(inf, "Button2").PerformClick()
        ' Meanwhile another station saves a report of the same key, so Cerrar cannot insert it
        srv.Ejecutar("INSERT INTO EmpresaInformes (Clave, Valor, Documento) VALUES ('ALBARAN 2', 'Albaran', '0')")
        Miembro(inf, "Button1").PerformClick()
        Try
            ' Exactly one message is expected: the failed insert must be reported when Cerrar is
            ' clicked.
            Assert.Equal(1, dialogos.Textos.Count)
        Finally
            ' The message is cleared so Dispose's empty check does not fail, and the rows are
            ' removed for later tests.
            dialogos.Textos.Clear()
            srv.Ejecutar("DELETE FROM EmpresaInformes")
        End Try
    End Sub

    <Fact>
    Public Sub LogoBorradoSigueBorradoTrasElegirOtroTamano()
        ' The logo picker as General's Bt03 opens it, with the company's logo
        Dim frm As New frmSeleccionarImagen
        ' An 800 x 600 bitmap plays the company's current logo.
        frm.InicializarForm(New Drawing.Bitmap(800, 600))
        frm.Show()
        Miembro(frm, "CheckBox1").Checked = True
        Miembro(frm, "RadioButton3").Checked = True
        Miembro(frm, "bt01").PerformClick()
        Assert.True(frm.bAceptado)
        ' Accepting with oImagen left as Nothing means the logo stays removed.
        Assert.Null(frm.oImagen)
    End Sub

    ' A message box shown by the program is an error of the job under test
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed first so no message is added after the check. Any message still
        ' recorded then fails the test.
        dialogos.Dispose()
        Assert.Empty(dialogos.Textos)
    End Sub
End Class
