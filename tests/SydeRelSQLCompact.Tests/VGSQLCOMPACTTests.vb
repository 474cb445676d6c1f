' Tests the shared VGSQLCOMPACT helper against a real SQL Server Compact file, then drives the
' frmManagement window through reflection. The constructor points BaseDeDatosSQLCompact at a new
' .sdf in a unique temp folder, creates the file with SqlCeEngine using
' VGSQLCOMPACT.ConnectionStringsCE, and builds the Articulos table, so every test starts from the
' same empty schema. Dispose closes the helper's connection through CerrarConexion before it
' deletes the folder. The window tests click buttons and collect the message boxes raised
' meanwhile: a WinForms timer polls the open forms and closes each box.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Reflection
Imports SydeRelSQLCompact
Imports Xunit

' Each test makes its own .sdf in a temp folder and reaches it through 019's VGSQLCOMPACT.
Public Class VGSQLCOMPACTTests
    Implements IDisposable

    ''' <summary>
    ''' The "N" format gives 32 hex digits without dashes, so each test instance gets its own
    ''' folder; xUnit builds a new instance per test, so tests never share a database file.
    ''' </summary>
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "sdf" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sFichero As String

    Public Sub New()
        Directory.CreateDirectory(sCarpeta)
        sFichero = Path.Combine(sCarpeta, "tpv.sdf")
        ' These shared settings are assigned before ConnectionStringsCE is read on the next lines.
        BaseDeDatosSQLCompact.Database = sFichero
        BaseDeDatosSQLCompact.Pwd = "clave"
        Using oEng As New SqlCeEngine(VGSQLCOMPACT.ConnectionStringsCE)
            ' CreateDatabase throws if the file already exists; the new folder guarantees that it
            ' does not.
            oEng.CreateDatabase()
        End Using
        Dim sError As String = ""
        ' Id is IDENTITY(1,1), so the first two inserts get Id 1 and 2. The MONEY and IMAGE
        ' columns let the tests check decimal and binary round trips.
        VGSQLCOMPACT.ExecuteSQL("CREATE TABLE [Articulos] ([Id] INT NOT NULL IDENTITY(1,1), [Descripcion] NVARCHAR(50) NULL, [Precio] MONEY NULL, [Alta] DATETIME NULL, [Foto] IMAGE NULL, CONSTRAINT [PK_Articulos] PRIMARY KEY ([Id]))", sError)
        ' The helper reports failure through the ByRef error text rather than by throwing, as
        ' RefusedStatementComesBackAsErrorText shows, so the check is on sError.
        Assert.Equal("", sError)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The helper's connection is closed first; then the folder, which still holds the .sdf, is
        ' removed recursively.
        VGSQLCOMPACT.CerrarConexion()
        Directory.Delete(sCarpeta, True)
    End Sub

    ''' <summary>
    ''' Inserts one Articulos row through named parameters and asserts success: no error text, an
    ''' empty string returned, and one affected row reported through the ByRef iFilas.
    ''' </summary>
    Private Sub Insertar(ByVal sDescripcion As String, ByVal dPrecio As Decimal, ByVal dAlta As Date)
        Dim sError As String = ""
        Dim iFilas As Integer
        ' The first three parameters take their type from their value. @Foto is declared as Image
        ' and filled afterwards, so the byte array is sent as binary.
        Dim oParams() As SqlCeParameter = {New SqlCeParameter("@Descripcion", sDescripcion), New SqlCeParameter("@Precio", dPrecio),
                                           New SqlCeParameter("@Alta", dAlta), New SqlCeParameter("@Foto", SqlDbType.Image)}
        oParams(3).Value = New Byte() {1, 2, 3}
        Dim oRet As Object = VGSQLCOMPACT.ExecuteSQL("INSERT INTO [Articulos] ([Descripcion],[Precio],[Alta],[Foto]) VALUES (@Descripcion,@Precio,@Alta,@Foto)", sError, iFilas, oParams)
        Assert.Equal("", sError)
        Assert.Equal("", oRet)
        Assert.Equal(1, iFilas)
    End Sub

    <Fact>
    Public Sub RowsInsertedWithParametersAreReadBack()
        Insertar("Pan", 1.25D, New Date(2026, 12, 14, 9, 30, 0))
        Insertar("Leche", 0.9D, New Date(2026, 12, 15, 18, 0, 0))

        Dim sError As String = ""
        ' The filter compares 'LECHE' with 'Leche', so it relies on case-insensitive comparison.
        ' CONVERT style 103 reads the literal as day/month/year, which keeps the second row and
        ' drops the first, whose Alta is earlier.
        Dim dt As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT TOP 1 * FROM [Articulos] WHERE Descripcion = 'LECHE' AND Alta >= CONVERT(Datetime,'15/12/2026 00:00:00',103) ORDER BY Id", sError)
        Assert.Equal("", sError)
        Assert.Equal(1, dt.Rows.Count)
        ' Id is 2 because the identity numbered Pan 1 and Leche 2.
        Assert.Equal(2, dt.Rows(0)("Id"))
        Assert.Equal("Leche", dt.Rows(0)("Descripcion"))
        ' CDec turns the MONEY value into a Decimal before it is compared with 0.9D.
        Assert.Equal(0.9D, CDec(dt.Rows(0)("Precio")))
        Assert.Equal(New Date(2026, 12, 15, 18, 0, 0), dt.Rows(0)("Alta"))
        ' The IMAGE column comes back as a Byte array that equals, element by element, the array
        ' Insertar sent.
        Assert.Equal(New Byte() {1, 2, 3}, dt.Rows(0)("Foto"))
        ' The scalar comes back untyped, so CInt converts it; MAX(Id) is 2 after the two inserts.
        Assert.Equal(2, CInt(VGSQLCOMPACT.ExecuteSQLScalar("SELECT MAX(Id) As MaxID from Articulos", sError)))
    End Sub

    <Fact>
    Public Sub SchemaViewsListTablesColumnsAndKey()
        ' The queries frmManagement.Conectar runs to fill its tree.
        Dim sError As String = ""
        ' Only Articulos was created, so the first row of TABLES is that table.
        Dim dt As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES", sError)
        Dim dtCol As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT COLUMN_NAME,TABLE_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH,IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS", sError)
        Dim dtIndexes As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT COLUMN_NAME,TABLE_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE PRIMARY_KEY=1", sError)
        Assert.Equal("", sError)
        Assert.Equal("Articulos", dt.Rows(0)("TABLE_NAME"))
        ' DataTable.Select filters the already loaded rows in memory, so no further query is run.
        Dim dr() As DataRow = dtCol.Select("TABLE_NAME='Articulos' AND COLUMN_NAME='Descripcion'")
        Assert.Equal("nvarchar", dr(0)("DATA_TYPE"))
        ' CInt keeps the check independent of the numeric type the view returns.
        Assert.Equal(50, CInt(dr(0)("CHARACTER_MAXIMUM_LENGTH")))
        Assert.Equal("YES", dr(0)("IS_NULLABLE"))
        ' PRIMARY_KEY=1 limits INDEXES to key columns, so PK_Articulos yields its single column,
        ' Id.
        Assert.Equal("Id", dtIndexes.Select("TABLE_NAME='Articulos'")(0)("COLUMN_NAME"))
    End Sub

    <Fact>
    Public Sub CompactKeepsTheRows()
        Insertar("Pan", 1.25D, New Date(2026, 12, 14, 9, 30, 0))
        Dim sError As String = ""
        ' Identity values start at 1, so no row has Id 0 and nothing is deleted.
        VGSQLCOMPACT.ExecuteSQL("DELETE FROM Articulos WHERE Id = 0", sError)

        ' As frmMantenimiento.btCompactar_Click does: close, compact into .tmp, swap.
        VGSQLCOMPACT.CerrarConexion()
        ' The source database must be closed for Compact, hence CerrarConexion above. The
        ' compacted copy is written to the .tmp destination.
        Using oEng As New SqlCeEngine("Data Source=" & sFichero & "; Password =clave")
            oEng.Compact("Data Source = " & sFichero & ".tmp" & "; Password =clave")
        End Using
        ' File.Move does not overwrite an existing file, so the original is deleted before the
        ' copy takes its path.
        File.Delete(sFichero)
        File.Move(sFichero & ".tmp", sFichero)

        ' The helper reopens the swapped-in file on this call. One row, Pan, shows that compacting
        ' kept the data.
        Dim dt As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT Descripcion FROM Articulos", sError)
        Assert.Equal("", sError)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Pan", dt.Rows(0)(0))
    End Sub

    <Fact>
    Public Sub RefusedStatementComesBackAsErrorText()
        Dim sError As String = ""
        ' The value 7 lets the test prove that a failed statement leaves iFilas untouched.
        Dim iFilas As Integer = 7
        ' A missing table makes ExecuteSQL return Nothing and put the engine message in sError
        ' instead of throwing.
        Dim oRet As Object = VGSQLCOMPACT.ExecuteSQL("INSERT INTO [NoExiste] ([Id]) VALUES (1)", sError, iFilas)
        Assert.Null(oRet)
        Assert.NotEqual("", sError)
        Assert.Equal(7, iFilas)
        ' ExecuteSQL2DT also returns Nothing on failure, and its message names the missing table.
        Assert.Null(VGSQLCOMPACT.ExecuteSQL2DT("SELECT * FROM [NoExiste]", sError))
        Assert.Contains("NoExiste", sError)
    End Sub

    ' This project references no System.Windows.Forms, so the management window is reached through its own type.
    Private Shared ReadOnly oWinForms As Assembly = GetType(frmManagement).BaseType.Assembly

    Private Shared Function Ventana(ByVal frm As Object, ByVal sNombre As String) As Object
        ' In VB, controls declared WithEvents are properties, so a control is read by name through
        ' a non-public instance property. A misspelt name makes GetProperty return Nothing, and
        ' the GetValue call then throws.
        Return GetType(frmManagement).GetProperty(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm, Nothing)
    End Function

    ''' <summary>Clicks the button of the management window; gives the messages it shows, each read and closed.</summary>
    Private Shared Function Mensajes(ByVal frm As Object, ByVal sBoton As String) As List(Of String)
        Dim alMensajes As New List(Of String)
        ' The Timer type is taken by name from the WinForms assembly. It ticks from the message
        ' loop, which a modal message box keeps pumping while PerformClick is still inside the
        ' click handler.
        Dim oTemporizador As Object = Activator.CreateInstance(oWinForms.GetType("System.Windows.Forms.Timer"))
        oTemporizador.Interval = 200
        oTemporizador.GetType().GetEvent("Tick").AddEventHandler(oTemporizador, New EventHandler(
            Sub()
                ' Every form other than the window under test is taken to be a message box.
                For Each f As Object In oWinForms.GetType("System.Windows.Forms.Application").GetProperty("OpenForms").GetValue(Nothing, Nothing)
                    If f IsNot frm Then
                        ' The text comes from that form's private msgbox_text field, so each box
                        ' must have that field. Texts are collected in the order the boxes appear.
                        alMensajes.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                        ' Only one form is closed per tick, and the loop is left at once, so
                        ' OpenForms is not changed while it is enumerated; any further box is
                        ' handled on a later tick.
                        f.Close() : Exit For
                    End If
                Next
            End Sub))
        oTemporizador.Start()
        ' PerformClick runs the handler synchronously and returns only after every box it raised
        ' has been closed, so the list is complete when the timer stops.
        Ventana(frm, sBoton).PerformClick()
        oTemporizador.Stop()
        Return alMensajes
    End Function

    ''' <summary>Types the query in the management window and runs it; gives the messages it shows.</summary>
    Private Shared Function Ejecutar(ByVal frm As Object, ByVal sSQL As String) As List(Of String)
        ' The query is put in txtSQL and then btPlay is clicked, so the window runs exactly this
        ' text.
        Ventana(frm, "txtSQL").Text = sSQL
        Return Mensajes(frm, "btPlay")
    End Function

    <Fact>
    Public Sub ManagementWindowShowsTheRowsOfASelectNamingAKeywordAndStillRunsAnUpdate()
        ' A table whose column name holds the word Update.
        Dim sError As String = ""
        ' The column name UltimoUpdate contains the word Update inside a plain SELECT.
        VGSQLCOMPACT.ExecuteSQL("CREATE TABLE [Sincronizacion] ([Tabla] NVARCHAR(50) NULL, [UltimoUpdate] DATETIME NULL)", sError)
        VGSQLCOMPACT.ExecuteSQL("INSERT INTO [Sincronizacion] ([Tabla]) VALUES ('Articulos')", sError)
        ' The window is typed as Object, so every member below is reached through late binding.
        Dim frm As Object = Activator.CreateInstance(GetType(frmManagement))
        Try
            frm.Show()
            Ventana(frm, "txtBase").Text = sFichero
            Ventana(frm, "txtPwd").Text = "clave"
            ' The steps follow a user's order: connect first, then open the SQL panel, then run
            ' queries.
            Ventana(frm, "btConectar").PerformClick()
            Ventana(frm, "btSQL").PerformClick()
            ' An empty message list means the SELECT raised no box. Its rows are read from the
            ' grid's DataSource.
            Assert.Empty(Ejecutar(frm, "SELECT Tabla, UltimoUpdate FROM Sincronizacion"))
            Assert.Equal("Articulos", Ventana(frm, "DGV").DataSource.Rows(0)("Tabla"))
            ' After a result set the status label reads "N filas".
            Assert.Equal("1 filas", Ventana(frm, "FilasDatatable").Text)
            ' The leading block comment means the text does not start with UPDATE. The window
            ' still reports one affected row, both in a message and in the label, which switches
            ' to "filas afectadas".
            Assert.Equal({"La última consulta afectó a 1 filas"}, Ejecutar(frm, "/* marca */ UPDATE Sincronizacion SET UltimoUpdate = GETDATE()"))
            Assert.Equal("1 filas afectadas", Ventana(frm, "FilasDatatable").Text)
        Finally
            ' Disposing in Finally keeps a failed assertion from leaving the shown window open.
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ManagementWindowConnectedToAnotherDatabaseListsAndQueriesThatOne()
        ' A second database, with a table of its own.
        Dim sOtra As String = Path.Combine(sCarpeta, "otra.sdf")
        ' The second .sdf sits in the same temp folder, so Dispose removes it too. Its table is
        ' made through a direct connection, so the helper's shared settings still point at
        ' tpv.sdf.
        Using oEng As New SqlCeEngine("Data Source=" & sOtra & "; Password =clave")
            oEng.CreateDatabase()
        End Using
        Using cn As New SqlCeConnection("Data Source=" & sOtra & "; Password =clave")
            cn.Open()
            Using cmd As New SqlCeCommand("CREATE TABLE [Clientes] ([Id] INT NOT NULL, [Nombre] NVARCHAR(50) NULL)", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim frm As Object = Activator.CreateInstance(GetType(frmManagement))
        Try
            frm.Show()
            Ventana(frm, "txtBase").Text = sFichero
            Ventana(frm, "txtPwd").Text = "clave"
            Ventana(frm, "btConectar").PerformClick()
            ' Reconnecting with another path must rebuild the tree. The first node under
            ' Base/Tablas is Clientes, a table that exists only in otra.sdf.
            Ventana(frm, "txtBase").Text = sOtra
            Ventana(frm, "btConectar").PerformClick()
            Assert.Equal("Clientes", Ventana(frm, "TVTablas").Nodes("Base").Nodes("Tablas").Nodes(0).Name)
            Ventana(frm, "btSQL").PerformClick()
            Assert.Empty(Ejecutar(frm, "SELECT * FROM Clientes"))
            ' Clientes is empty, so the label reads 0 filas and no message box is shown.
            Assert.Equal("0 filas", Ventana(frm, "FilasDatatable").Text)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ManagementWindowTellsWhenTheDatabaseCannotBeOpened()
        ' A path typed with a mistake.
        Dim frm As Object = Activator.CreateInstance(GetType(frmManagement))
        Try
            frm.Show()
            ' The database is tpv.sdf, so this file does not exist and connecting fails.
            Ventana(frm, "txtBase").Text = Path.Combine(sCarpeta, "tvp.sdf")
            Ventana(frm, "txtPwd").Text = "clave"
            Dim alMensajes As List(Of String) = Mensajes(frm, "btConectar")
            ' Assert.Single requires exactly one message, and that message must quote the mistyped
            ' name. The empty tree shows that nothing was loaded.
            Assert.Contains("tvp.sdf", Assert.Single(alMensajes))
            Assert.Equal(0, Ventana(frm, "TVTablas").Nodes.Count)
        Finally
            frm.Dispose()
        End Try
    End Sub
End Class
