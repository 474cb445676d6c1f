' Each test gets its own SQL Server process under mono, seeded by a script with a two-row
' Articulos table. The test then sets the shared argument fields of EditorTestForm, shows the form
' and pumps messages so it loads one row's HTML into its HtmlEditorControl. It changes the markup
' and calls Guardar, then reads the rows back over a separate connection to check that only the
' keyed row changed. xUnit builds a new instance for each test, so the constructor starts a fresh
' server every time and Dispose stops it and deletes its folder.
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Microsoft.ConsultingServices
Imports Microsoft.ConsultingServices.HtmlEditor

''' <summary>
''' The HTML of a text column, loaded by EditorTestForm when it is called with its arguments and
''' saved back by its editor control, on a database of the SQL Server stand-in.
''' </summary>
Public Class EditorTests
    Implements IDisposable

    ''' <summary>
    ''' Both tests use this fixed port; xUnit runs one class's tests one after another, and Dispose
    ''' kills each test's server before the next constructor starts another on it.
    ''' </summary>
    Private Const Puerto As Integer = 14762
    ''' <summary>
    ''' The GUID keeps each instance's script and data folder apart; Dispose deletes the whole
    ''' folder.
    ''' </summary>
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "htmleditor_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oServidor As Process
    ''' <summary>
    ''' User, password and database must match the arguments passed to the server process in the
    ''' constructor.
    ''' </summary>
    Private ReadOnly sConexion As String = "Initial Catalog=TPV;Data Source=127.0.0.1," & Puerto & ";User Id=vg;Pwd=vgpass"

    Public Sub New()
        Directory.CreateDirectory(sCarpeta)
        Dim sScript As String = Path.Combine(sCarpeta, "tpv.sql")
        ' Statements are separated by GO lines; row A2 exists only so the tests can show that a
        ' save leaves other rows alone.
        File.WriteAllText(sScript, "CREATE TABLE [Articulos] ([CodigoDeArticulo] nvarchar(50) NOT NULL, [ArticulosExtendidoHtml1] nvarchar(4000) NULL, PRIMARY KEY ([CodigoDeArticulo]))" & vbLf & "GO" & vbLf &
                          "INSERT INTO [Articulos] VALUES ('A1', '<p>Pan <b>integral</b></p>')" & vbLf & "GO" & vbLf &
                          "INSERT INTO [Articulos] VALUES ('A2', '<p>Otro</p>')" & vbLf & "GO" & vbLf)
        ' Arguments in order: port, data folder, user, password, database name, script; paths are
        ' quoted in case they contain spaces.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe") & """ " & Puerto & " """ & Path.Combine(sCarpeta, "datos") & """ vg vgpass TPV """ & sScript & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        oServidor = Process.Start(psi)
        ' Standard error is drained asynchronously so a full pipe cannot stall the server.
        oServidor.BeginErrorReadLine()
        ' Blocks until the server writes its first output line, which is taken as the sign it is
        ' ready; the line itself is not checked.
        oServidor.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' Opens a new connection per call; ExecuteScalar gives Nothing when no row has the key and
    ''' DBNull when the column is NULL.
    ''' </summary>
    Private Function Valor(ByVal sClave As String) As Object
        Using cn As New SqlConnection(sConexion)
            cn.Open()
            Dim cmd As New SqlCommand("SELECT ArticulosExtendidoHtml1 FROM Articulos WHERE CodigoDeArticulo=@c", cn)
            cmd.Parameters.AddWithValue("@c", sClave)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub LlamadaExterna_CargaElCampoComoHtmlYElEditorLoGuarda()
        ' These are shared fields, so every one is set again before the form is created rather
        ' than relying on the previous test's values.
        EditorTestForm.sArgServidor = "127.0.0.1," & Puerto
        EditorTestForm.sArgBase = "TPV"
        EditorTestForm.sArgUsuario = "vg"
        EditorTestForm.sArgPWD = "vgpass"
        EditorTestForm.sArgTabla = "Articulos"
        EditorTestForm.sArgCampoClave = "CodigoDeArticulo"
        EditorTestForm.sArgClave = "A1"
        EditorTestForm.sArgCampo = "ArticulosExtendidoHtml1"

        ' The test host has arguments, so the form takes the external-call path, as when the till starts it.
        Using f As New EditorTestForm
            f.Show()
            ' Lets pending window messages run so the editor holds the loaded content before it is
            ' read.
            Application.DoEvents()
            ' The True argument searches nested controls too; indexing (0) throws if no control
            ' has that name.
            Dim oEditor As HtmlEditorControl = CType(f.Controls.Find("htmlEditorControl", True)(0), HtmlEditorControl)
            Assert.Equal("<p>Pan <b>integral</b></p>", oEditor.InnerHtml)
            Assert.Equal("Pan integral", oEditor.InnerText.Trim())

            ' The new markup includes single quotes, so the assert after the form closes checks
            ' they reach the column unchanged.
            oEditor.InnerHtml = "<p>Pan <i>de centeno</i> 'casero'</p>"
            Assert.True(oEditor.Guardar())
            f.Close()
        End Using
        Assert.Equal("<p>Pan <i>de centeno</i> 'casero'</p>", Valor("A1"))
        Assert.Equal("<p>Otro</p>", Valor("A2"))
    End Sub

    ''' <summary>A key value with a hyphen loads and saves its own row, not the row named by its first part.</summary>
    <Fact>
    Public Sub ClaveConGuion_CargaYGuardaSuPropiaFila()
        Using cn As New SqlConnection(sConexion)
            cn.Open()
            ' Both 'PAN' and 'PAN-1' exist, so a key cut at the hyphen would load and overwrite
            ' the wrong row.
            Call New SqlCommand("INSERT INTO Articulos VALUES ('PAN', '<p>Pan</p>')", cn).ExecuteNonQuery()
            Call New SqlCommand("INSERT INTO Articulos VALUES ('PAN-1', '<p>Pan de molde</p>')", cn).ExecuteNonQuery()
        End Using
        EditorTestForm.sArgServidor = "127.0.0.1," & Puerto
        EditorTestForm.sArgBase = "TPV"
        EditorTestForm.sArgUsuario = "vg"
        EditorTestForm.sArgPWD = "vgpass"
        EditorTestForm.sArgTabla = "Articulos"
        EditorTestForm.sArgCampoClave = "CodigoDeArticulo"
        EditorTestForm.sArgClave = "PAN-1"
        EditorTestForm.sArgCampo = "ArticulosExtendidoHtml1"

        Using f As New EditorTestForm
            f.Show()
            Application.DoEvents()
            Dim oEditor As HtmlEditorControl = CType(f.Controls.Find("htmlEditorControl", True)(0), HtmlEditorControl)
            Assert.Equal("<p>Pan de molde</p>", oEditor.InnerHtml)

            oEditor.InnerHtml = "<p>Pan de molde integral</p>"
            Assert.True(oEditor.Guardar())
            f.Close()
        End Using
        Assert.Equal("<p>Pan de molde integral</p>", Valor("PAN-1"))
        Assert.Equal("<p>Pan</p>", Valor("PAN"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each test has its own server: no pooled connection outlives it.
        SqlConnection.ClearAllPools()
        Try
            ' Kill throws if the process has already exited; that is ignored.
            oServidor.Kill()
        Catch
        End Try
        Try
            ' Deletion can fail while files are still held; the folder is then left behind.
            Directory.Delete(sCarpeta, True)
        Catch
        End Try
    End Sub
End Class
