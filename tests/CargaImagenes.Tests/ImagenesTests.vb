' Drives the three tabs of frmPrincipal against a fresh SQL Server Compact file: importing a
' folder of images into matching rows, exporting stored images to files, and saving one picture
' into an item's three image columns. The constructor builds the .sdf with two items, fills the
' form's connection and path controls, and starts a timer that answers message boxes. Each test
' picks a tab with Pestana and runs the load button through Cargar, then reads the columns back
' with Imagen and measures widths with Ancho. Dispose stops the timer, disposes the form and
' deletes the folder.
Imports System.Data.SqlServerCe
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports CargaImagenes

''' <summary>
''' The three jobs of frmPrincipal (folder import, export to files, an item's three images) on an
''' .sdf of the SQL Compact stand-in, each started by btnCargarDatos on its tab.
''' </summary>
Public Class ImagenesTests
    Implements IDisposable

    ''' <summary>
    ''' A per-instance folder holds the database and the entrada and salida folders used for import
    ''' and export.
    ''' </summary>
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "imagenes_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sSdf As String
    Private ReadOnly f As frmPrincipal
    ''' <summary>
    ''' This is a Windows Forms timer, so it ticks on the UI thread even while a modal box runs its
    ''' own message loop.
    ''' </summary>
    Private ReadOnly t As Timer

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(sCarpeta, "entrada"))
        Directory.CreateDirectory(Path.Combine(sCarpeta, "salida"))
        sSdf = Path.Combine(sCarpeta, "tpv.sdf")
        ' CreateDatabase writes the empty .sdf before any table is created.
        Call New SqlCeEngine("Data Source=" & sSdf).CreateDatabase()
        ' The table has three image columns, one modification date per image and a general date;
        ' rows A1 and A2 start with every image null.
        Ejecutar("CREATE TABLE Articulos (CodigoDeArticulo nvarchar(50) NOT NULL PRIMARY KEY, Imagen image, Imagen1 image, Imagen2 image, " &
                 "FechaUltimaModificacionImagen1 datetime, FechaUltimaModificacionImagen2 datetime, FechaUltimaModificacionImagen3 datetime, FechaUltimaModificacion datetime)")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo) VALUES ('A1')")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo) VALUES ('A2')")

        f = New frmPrincipal
        ' The form's combo boxes take the provider, file, table, key column and image column as
        ' text, just as a user would pick them.
        Texto("cbServidor", "SQL Server Compact")
        Texto("cbBases", sSdf)
        Texto("cbTablas", "Articulos")
        Texto("cbCampos", "CodigoDeArticulo")
        Texto("cbCamposImagen", "Imagen")
        ' txtPixeles is the size setting the import applies; one test lowers it to 1 and then
        ' restores it.
        Texto("txtPixeles", "100")
        Control("cbRuta").Enabled = False
        CType(Control("Op2"), RadioButton).Checked = True
        CType(Control("txtDirectorio"), DevExpress.XtraEditors.BaseEdit).EditValue = Path.Combine(sCarpeta, "entrada")
        CType(Control("txtDirectorio1"), DevExpress.XtraEditors.BaseEdit).EditValue = Path.Combine(sCarpeta, "salida")
        Texto("cboExtension", "*.png")
        Texto("cboExtension1", "*.png")

        ' Answer Yes to the confirmations and close the other message boxes.
        t = New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If o Is f Then Continue For
                                   ' When a box offers a Yes button, that button is clicked so the
                                   ' confirmation proceeds; any other form except f is closed.
                                   Dim bSi As Button = o.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes)
                                   If bSi Is Nothing Then o.Close() Else bSi.PerformClick()
                               Next
                           End Sub
        t.Start()
    End Sub

    Private Function Control(ByVal sNombre As String) As Control
        ' Find also searches nested containers, and a missing name throws on the (0) index.
        Return f.Controls.Find(sNombre, True)(0)
    End Function

    Private Sub Texto(ByVal sNombre As String, ByVal sTexto As String)
        Control(sNombre).Text = sTexto
    End Sub

    Private Sub Ejecutar(ByVal sSQL As String)
        Using cn As New SqlCeConnection("Data Source=" & sSdf)
            cn.Open()
            Call New SqlCeCommand(sSQL, cn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' ExecuteScalar returns DBNull.Value for a null column, and the tests compare against that
    ''' value directly.
    ''' </summary>
    Private Function Imagen(ByVal sCampo As String, ByVal sCodigo As String) As Object
        Using cn As New SqlCeConnection("Data Source=" & sSdf)
            cn.Open()
            Dim cmd As New SqlCeCommand("SELECT " & sCampo & " FROM Articulos WHERE CodigoDeArticulo=@c", cn)
            cmd.Parameters.AddWithValue("@c", sCodigo)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Every picture is 10 pixels high and as wide as requested, so the width read back shows which
    ''' file ended up in which row.
    ''' </summary>
    Private Shared Sub Dibujar(ByVal sFichero As String, ByVal iAncho As Integer)
        Using b As New Bitmap(iAncho, 10)
            b.Save(sFichero, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' Decodes the stored bytes and returns the width; bytes that are not an image throw.
    ''' </summary>
    Private Shared Function Ancho(ByVal oDatos As Object) As Integer
        Using ms As New MemoryStream(CType(oDatos, Byte())), b As Image = Image.FromStream(ms)
            Return b.Width
        End Using
    End Function

    Private Sub Pestana(ByVal sPestana As String)
        Dim tab As DevExpress.XtraTab.XtraTabControl = CType(Control("Tab"), DevExpress.XtraTab.XtraTabControl)
        tab.SelectedTabPage = CType(Control(sPestana), DevExpress.XtraTab.XtraTabPage)
    End Sub

    ''' <summary>
    ''' The handler acts on the selected tab, so Pestana must run first; it is invoked by reflection
    ''' because it is private.
    ''' </summary>
    Private Sub Cargar()
        GetType(frmPrincipal).GetMethod("btnCargarDatos_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Importar_GuardaCadaImagenDeLaCarpetaEnSuArticulo()
        Dibujar(Path.Combine(sCarpeta, "entrada", "A1.png"), 21)
        Dibujar(Path.Combine(sCarpeta, "entrada", "A2.png"), 22)
        ' NOEXISTE.png has no matching row, and A1 and A2 still get their own pictures.
        Dibujar(Path.Combine(sCarpeta, "entrada", "NOEXISTE.png"), 23)
        Pestana("TbImportar")
        Cargar()
        Assert.Equal(21, Ancho(Imagen("Imagen", "A1")))
        Assert.Equal(22, Ancho(Imagen("Imagen", "A2")))
        ' Storing an image also sets its first modification date.
        Assert.NotEqual(DBNull.Value, Imagen("FechaUltimaModificacionImagen1", "A1"))
    End Sub

    <Fact>
    Public Sub Exportar_EscribeLaImagenDeCadaArticuloEnUnFichero()
        Dibujar(Path.Combine(sCarpeta, "a1.png"), 31)
        Using cn As New SqlCeConnection("Data Source=" & sSdf)
            cn.Open()
            Dim cmd As New SqlCeCommand("UPDATE Articulos SET Imagen=@i WHERE CodigoDeArticulo='A1'", cn)
            cmd.Parameters.AddWithValue("@i", File.ReadAllBytes(Path.Combine(sCarpeta, "a1.png")))
            cmd.ExecuteNonQuery()
        End Using
        Pestana("TbExportar")
        Cargar()
        Assert.Equal(31, Ancho(File.ReadAllBytes(Path.Combine(sCarpeta, "salida", "A1.png"))))
        ' A2 has no image, so no file is written for it.
        Assert.False(File.Exists(Path.Combine(sCarpeta, "salida", "A2.png")))
    End Sub

    <Fact>
    Public Sub Articulo_GuardaLasTresImagenesDelArticulo()
        Dim sFichero As String = Path.Combine(sCarpeta, "foto.png")
        Dibujar(sFichero, 40)
        Pestana("TbArticulos")
        Texto("txtImagen", sFichero)
        Texto("txtArticulos", "A2")
        CType(Control("PB"), PictureBox).Image = Image.FromFile(sFichero)
        For Each s As String In {"1", "2", "3"}
            CType(Control("ckIma" & s), DevExpress.XtraEditors.CheckEdit).Checked = True
        Next
        ' From a 40-pixel picture, 100 % keeps 40, 50 % gives 20 and 10 px gives 10, stored in
        ' Imagen, Imagen1 and Imagen2.
        Texto("lbIma1", "100 %")
        Texto("lbIma2", "50 %")
        Texto("lbIma3", "10 px")
        Cargar()
        Assert.Equal(40, Ancho(Imagen("Imagen", "A2")))
        Assert.Equal(20, Ancho(Imagen("Imagen1", "A2")))
        Assert.Equal(10, Ancho(Imagen("Imagen2", "A2")))
        Assert.NotEqual(DBNull.Value, Imagen("FechaUltimaModificacionImagen3", "A2"))
        ' Only the item named in txtArticulos changes.
        Assert.Equal(DBNull.Value, Imagen("Imagen", "A1"))
    End Sub

    <Fact>
    Public Sub Importar_GuardaElFicheroTalCualNoBorraLaImagenSiNoSePuedeReducirYNoAmplia()
        Dim sA1 As String = Path.Combine(sCarpeta, "entrada", "A1.png")
        Dibujar(sA1, 21)
        Pestana("TbImportar")
        Cargar()
        ' Within the limit, the file's bytes are stored unchanged rather than re-encoded.
        Assert.Equal(File.ReadAllBytes(sA1), CType(Imagen("Imagen", "A1"), Byte()))

        ' At 1 % the picture has no pixels left; the stored one stays.
        Texto("txtPixeles", "1")
        ' 21 pixels at 1 % is 0.21, which is under one pixel.
        Cargar()
        Assert.Equal(File.ReadAllBytes(sA1), CType(Imagen("Imagen", "A1"), Byte()))

        ' A landscape picture narrower than the pixel limit keeps its width.
        CType(Control("Op1"), RadioButton).Checked = True
        Texto("txtPixeles", "100")
        Cargar()
        Assert.Equal(21, Ancho(Imagen("Imagen", "A1")))
    End Sub

    <Fact>
    Public Sub Compact_ListaLasColumnasDeRutaYFiltraUnaClaveNumericaComoNumero()
        ' Entering cbRuta fills its list with the table's columns.
        GetType(frmPrincipal).GetMethod("cbRuta_Enter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
        Assert.Contains("CodigoDeArticulo", CType(Control("cbRuta"), DevExpress.XtraEditors.ComboBoxEdit).Properties.Items.Cast(Of Object).Select(Function(o) CStr(o)))

        Ejecutar("CREATE TABLE Fotos (Codigo int NOT NULL PRIMARY KEY, Imagen image)")
        ' Widths of 22, 30 and 50 tell the three files apart.
        For Each n As Integer In {2, 10, 30}
            Ejecutar("INSERT INTO Fotos (Codigo) VALUES (" & n & ")")
            Dibujar(Path.Combine(sCarpeta, "entrada", n & ".png"), 20 + n)
        Next
        Texto("cbTablas", "Fotos")
        Texto("cbCampos", "Codigo")
        ' Compared as text, the range "2" to "10" is empty because "2" sorts after "10"; compared
        ' as numbers, it takes 2 and 10 and leaves 30 out.
        Texto("cbDesde", "2")
        Texto("cbHasta", "10")
        Pestana("TbImportar")
        Cargar()
        Using cn As New SqlCeConnection("Data Source=" & sSdf)
            cn.Open()
            Assert.Equal(2, CInt(New SqlCeCommand("SELECT COUNT(*) FROM Fotos WHERE Imagen IS NOT NULL AND Codigo IN (2, 10)", cn).ExecuteScalar()))
            Assert.Equal(DBNull.Value, New SqlCeCommand("SELECT Imagen FROM Fotos WHERE Codigo = 30", cn).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub Exportar_SigueTrasUnaFilaQueFallaYNoAmpliaLasApaisadas()
        Dibujar(Path.Combine(sCarpeta, "b1.png"), 31)
        ' Three bytes that are not an image make the {X} row fail; B1 follows it with a valid
        ' 31-pixel picture.
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo) VALUES ('{X}')")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo) VALUES ('B1')")
        Using cn As New SqlCeConnection("Data Source=" & sSdf)
            cn.Open()
            Dim cmd As New SqlCeCommand("UPDATE Articulos SET Imagen=@i WHERE CodigoDeArticulo=@c", cn)
            cmd.Parameters.AddWithValue("@i", New Byte() {1, 2, 3})
            cmd.Parameters.AddWithValue("@c", "{X}")
            cmd.ExecuteNonQuery()
            cmd.Parameters("@i").Value = File.ReadAllBytes(Path.Combine(sCarpeta, "b1.png"))
            cmd.Parameters("@c").Value = "B1"
            cmd.ExecuteNonQuery()
        End Using
        ' With Op1, the 31×10 landscape picture, narrower than the 100 limit, is exported at its
        ' own width.
        CType(Control("Op1"), RadioButton).Checked = True
        Pestana("TbExportar")
        Cargar()
        Assert.Equal(31, Ancho(File.ReadAllBytes(Path.Combine(sCarpeta, "salida", "B1.png"))))
        ' The failure is logged in the import folder, and the line must carry more than the code:
        ' index plus 5 inside the line means at least three characters after "{X}".
        Dim sLinea As String = File.ReadAllLines(Path.Combine(sCarpeta, "entrada", "Imagenes.log")).Single(Function(l) l.Contains("{X}"))
        Assert.True(sLinea.Length > sLinea.IndexOf("{X}") + 5, sLinea)
    End Sub

    <Fact>
    Public Sub Articulo_GuardaElFicheroTalCualNoAmpliaYAvisaSiFallaUnaImagen()
        Dim sFichero As String = Path.Combine(sCarpeta, "foto.png")
        Dibujar(sFichero, 40)
        Dim aFichero As Byte() = File.ReadAllBytes(sFichero)
        Pestana("TbArticulos")
        Texto("txtImagen", sFichero)
        Texto("txtArticulos", "A2")
        CType(Control("PB"), PictureBox).Image = Image.FromFile(sFichero)
        For Each s As String In {"1", "2", "3"}
            CType(Control("ckIma" & s), DevExpress.XtraEditors.CheckEdit).Checked = True
        Next
        Texto("lbIma1", "100 %")
        ' 1 % of 40 pixels is 0.4, so the second image cannot be made; 100 px does not enlarge, so
        ' the third stays 40 wide.
        Texto("lbIma2", "1 %")
        Texto("lbIma3", "100 px")
        Cargar()
        ' At 100 % the file's bytes are stored as they are.
        Assert.Equal(aFichero, CType(Imagen("Imagen", "A2"), Byte()))
        Assert.Equal(40, Ancho(Imagen("Imagen2", "A2")))
        ' The label text after the run is compared as a whole.
        Assert.Equal("Proceso completado K0", Control("lbProceso").Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops before the form is disposed, so no tick runs against a disposed form.
        t.Stop()
        f.Dispose()
        Try
            Directory.Delete(sCarpeta, True)
        Catch
        End Try
    End Sub
End Class
