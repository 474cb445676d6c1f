' Drives frmINI by setting its controls and invoking its non-public methods by reflection. The
' tests check three things: that F12 writes the chosen server, database, shop, till, section,
' sector and resolution into the .ini beside the executable; that a store typed as a bare number
' still lists its tills; and that ConfigurarIdioma stays on the Spanish resources when the store's
' language has no Idiomas row. Each test builds a throwaway .sdf with CrearSdf in its own temp
' folder. Tests that touch the .ini save any existing copy first and, in Finally, restore it or
' delete the new file. The message box F12 ends with is closed by a timer so the synchronous call
' can return.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports SyvoTra

''' <summary>
''' frmINI listing the shops of an .sdf (SQL Compact stand-in) and writing GARSADEXTpvNet.ini beside
''' the program with the server, database, shop, till, section, sector and resolution chosen.
''' </summary>
Public Class FrmINITests

    ''' <summary>
    ''' Calls a non-public instance method by name. GetMethod given only a name throws if the method
    ''' is overloaded, and args must match the method's parameters in order.
    ''' </summary>
    Private Shared Function Llamar(ByVal f As Object, ByVal sMetodo As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(sMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    ''' <summary>
    ''' Find with searchAllChildren True also reaches controls nested in containers. Taking element
    ''' 0 throws when no control has that name.
    ''' </summary>
    Private Shared Function Control(Of T As Control)(ByVal f As Form, ByVal sNombre As String) As T
        Return CType(f.Controls.Find(sNombre, True)(0), T)
    End Function

    <Fact>
    Public Sub Aceptar_EscribeElIniConLaTiendaYCajaElegidas()
        Dim sCarpeta As String = Path.Combine(Path.GetTempPath(), "syvotra_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sCarpeta)
        Dim sSdf As String = CrearSdf(sCarpeta,
            "CREATE TABLE Tiendas (NumeroDeTienda int NOT NULL PRIMARY KEY, Nombre nvarchar(255))",
            "INSERT INTO Tiendas (NumeroDeTienda, Nombre) VALUES (3, 'Centro')")

        ' The form writes the .ini under Application.StartupPath, the test runner's folder, so any
        ' existing file is kept for restoring.
        Dim sIni As String = Path.Combine(Application.StartupPath, "GARSADEXTpvNet.ini")
        Dim sAnterior As String = If(File.Exists(sIni), File.ReadAllText(sIni), Nothing)
        Try
            ' Removing the file means every value read afterwards was written in this run.
            If File.Exists(sIni) Then File.Delete(sIni)
            Aplicacion.CambioIdioma("ES")
            Using f As New frmINI
                ' Server, database and password are set as typed text before CargarTiendas reads
                ' the store list from that file.
                Control(Of Control)(f, "cbServidor").Text = "SQL Server Compact"
                Control(Of Control)(f, "cbBases").Text = sSdf
                Control(Of Control)(f, "txPassword").Text = "clave1"
                Llamar(f, "CargarTiendas")
                Dim cbTiendas As DevExpress.XtraEditors.ComboBoxEdit = Control(Of DevExpress.XtraEditors.ComboBoxEdit)(f, "cbTiendas")
                ' Stores are listed as "number - name": store 3, Centro, appears as 3 - Centro.
                Assert.Equal("3 - Centro", CStr(cbTiendas.Properties.Items(0)))
                cbTiendas.SelectedIndex = 0
                ' Till and sector are typed as "code - text", yet only the code is expected in the
                ' .ini: 2 for the till and GEN for the sector.
                Control(Of Control)(f, "cbCajas").Text = "2 - Caja 2"
                Control(Of Control)(f, "cbSecciones").Text = "1"
                Control(Of Control)(f, "cbSector").Text = "GEN - Genérico"
                Control(Of Control)(f, "cbResolucion").Text = "1024x768"

                ' The end shows a message box: close it.
                Dim t As New Timer With {.Interval = 200}
                ' Each tick closes every open form other than frmINI, which is the message box
                ' shown at the end.
                AddHandler t.Tick, Sub()
                                       ' ToList copies OpenForms first, because closing a form
                                       ' changes the live collection.
                                       For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If Not o Is f Then o.Close()
                                       Next
                                   End Sub
                t.Start()
                ' ProcesaTecla receives the form and Keys.F12; the test expects True back and
                ' DialogResult OK on the form.
                Assert.True(CBool(Llamar(f, "ProcesaTecla", f, Keys.F12)))
                t.Stop()
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using

            ' The file is read back only after the form has been disposed.
            Dim oIni As New TelviZa.Helpers.IniFileIO(sIni)
            Assert.Equal("SQL Server Compact", oIni.GetString("UltimaEmpresa", "Servidor", ""))
            Assert.Equal(sSdf, oIni.GetString("UltimaEmpresa", "BaseDeDatos", ""))
            Assert.Equal("S", oIni.GetString("UltimaEmpresa", "SQLCOMPACT", ""))
            ' The user is vg even though no user was typed.
            Assert.Equal("vg", oIni.GetString("UltimaEmpresa", "Usuario", ""))
            ' The stored password differs from what was typed, and passing it to Encriptar with
            ' False gives clave1 back.
            Assert.NotEqual("clave1", oIni.GetString("UltimaEmpresa", "Password", ""))
            Assert.Equal("clave1", Aplicacion.Encriptar(oIni.GetString("UltimaEmpresa", "Password", ""), False))
            Assert.Equal(3, oIni.GetInteger("Tienda", "NumeroDeTienda", 0))
            Assert.Equal(2, oIni.GetInteger("Caja", "NumeroDeCaja", 0))
            Assert.Equal("1", oIni.GetString("UltimaEmpresa", "Seccion", ""))
            ' Trim accepts spaces around the stored sector code.
            Assert.Equal("GEN", oIni.GetString("UltimaEmpresa", "Sector", "").Trim())
            ' Resolution goes into a section named after the database path, not into
            ' UltimaEmpresa.
            Assert.Equal("1024x768", oIni.GetString(sSdf, "Resolucion", ""))
        Finally
            ' No .ini existed before the test, so the new one is deleted; otherwise the saved text
            ' is written back.
            If sAnterior Is Nothing Then
                If File.Exists(sIni) Then File.Delete(sIni)
            Else
                File.WriteAllText(sIni, sAnterior)
            End If
            Directory.Delete(sCarpeta, True)
        End Try
    End Sub

    ''' <summary>
    ''' Creates tpv.sdf in the folder and runs the statements in order on one connection, so each
    ''' table exists before its inserts. Returns the file path.
    ''' </summary>
    Private Shared Function CrearSdf(ByVal sCarpeta As String, ParamArray aSQL() As String) As String
        Dim sSdf As String = Path.Combine(sCarpeta, "tpv.sdf")
        Call New SqlCeEngine("Data Source=" & sSdf).CreateDatabase()
        Using cn As New SqlCeConnection("Data Source=" & sSdf)
            cn.Open()
            For Each sSQL As String In aSQL
                Call New SqlCeCommand(sSQL, cn).ExecuteNonQuery()
            Next
        End Using
        Return sSdf
    End Function

    ''' <summary>A store typed as its bare number (no " - name"): its tills are listed and F12 saves it.</summary>
    <Fact>
    Public Sub TiendaEscritaSinGuion_ListaSusCajasYSeGuarda()
        Dim sCarpeta As String = Path.Combine(Path.GetTempPath(), "syvotra_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sCarpeta)
        ' Store 4 has one till and store 3 none, so a till can only come from the typed store.
        Dim sSdf As String = CrearSdf(sCarpeta,
            "CREATE TABLE Tiendas (NumeroDeTienda int NOT NULL PRIMARY KEY, Nombre nvarchar(255))",
            "INSERT INTO Tiendas (NumeroDeTienda, Nombre) VALUES (3, 'Centro')",
            "INSERT INTO Tiendas (NumeroDeTienda, Nombre) VALUES (4, 'Norte')",
            "CREATE TABLE Cajas (NumeroDeTienda int NOT NULL, NumeroDeCaja smallint NOT NULL, NombreCaja nvarchar(255))",
            "INSERT INTO Cajas (NumeroDeTienda, NumeroDeCaja, NombreCaja) VALUES (4, 2, 'Caja 2')")

        Dim sIni As String = Path.Combine(Application.StartupPath, "GARSADEXTpvNet.ini")
        Dim sAnterior As String = If(File.Exists(sIni), File.ReadAllText(sIni), Nothing)
        Try
            If File.Exists(sIni) Then File.Delete(sIni)
            Aplicacion.CambioIdioma("ES")
            Using f As New frmINI
                Control(Of Control)(f, "cbServidor").Text = "SQL Server Compact"
                Control(Of Control)(f, "cbBases").Text = sSdf
                Control(Of Control)(f, "txPassword").Text = "clave1"
                Llamar(f, "CargarTiendas")
                ' The user clears the store box and types the number.
                Control(Of Control)(f, "cbTiendas").Text = ""
                Control(Of Control)(f, "cbTiendas").Text = "4"
                ' Only store 4 has a till, so the single entry 2 - Caja 2 shows the bare number
                ' was used.
                Llamar(f, "CargarCajas")
                Dim cbCajas As DevExpress.XtraEditors.ComboBoxEdit = Control(Of DevExpress.XtraEditors.ComboBoxEdit)(f, "cbCajas")
                Assert.Equal(New Object() {"2 - Caja 2"}, cbCajas.Properties.Items.Cast(Of Object).ToArray())
                cbCajas.SelectedIndex = 0

                Dim t As New Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If Not o Is f Then o.Close()
                                       Next
                                   End Sub
                t.Start()
                Assert.True(CBool(Llamar(f, "ProcesaTecla", f, Keys.F12)))
                t.Stop()
            End Using

            Dim oIni As New TelviZa.Helpers.IniFileIO(sIni)
            ' Store 4 is saved even though it was typed without its name.
            Assert.Equal(4, oIni.GetInteger("Tienda", "NumeroDeTienda", 0))
            Assert.Equal(2, oIni.GetInteger("Caja", "NumeroDeCaja", 0))
        Finally
            If sAnterior Is Nothing Then
                If File.Exists(sIni) Then File.Delete(sIni)
            Else
                File.WriteAllText(sIni, sAnterior)
            End If
            Directory.Delete(sCarpeta, True)
        End Try
    End Sub

    ''' <summary>The store's language has no row in Idiomas: the start stays in Spanish.</summary>
    <Fact>
    Public Sub ConfigurarIdioma_SinFilaEnIdiomas_SeQuedaEnEspanol()
        Dim sCarpeta As String = Path.Combine(Path.GetTempPath(), "syvotra_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sCarpeta)
        Try
            ' Shared flag; it is reset in Finally so later tests do not inherit SQL Compact mode.
            Aplicacion.SqlCompact = True
            ' Store 1 uses Gallego, which has no Idiomas row; Idiomas holds only Ingles, and
            ' Empresa has no rows.
            Aplicacion.Database = CrearSdf(sCarpeta,
                "CREATE TABLE Tiendas (NumeroDeTienda int NOT NULL PRIMARY KEY, Idioma nvarchar(50))",
                "INSERT INTO Tiendas (NumeroDeTienda, Idioma) VALUES (1, 'Gallego')",
                "CREATE TABLE Empresa (NumeroDeEmpresa int NOT NULL PRIMARY KEY, Idioma nvarchar(50))",
                "CREATE TABLE Idiomas (Idioma nvarchar(50) NOT NULL PRIMARY KEY, Siglas nvarchar(255))",
                "INSERT INTO Idiomas (Idioma, Siglas) VALUES ('Ingles', 'EN')")
            Aplicacion.Pwd = ""
            Aplicacion.intNumeroDeTienda = 1
            ' Starting in Spanish makes the assertion show that ConfigurarIdioma did not switch
            ' language.
            Aplicacion.CambioIdioma("ES")

            Aplicacion.ConfigurarIdioma()

            ' The resource manager's BaseName shows the Spanish set is still the one loaded.
            Assert.Equal("SyvoTra.ESP", Aplicacion.resIdioma.BaseName)
        Finally
            Aplicacion.SqlCompact = False
            Directory.Delete(sCarpeta, True)
        End Try
    End Sub

End Class
