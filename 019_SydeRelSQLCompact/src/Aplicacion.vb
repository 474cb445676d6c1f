''' <summary>
''' Holds the source SQL Server and destination SQL Compact settings in shared fields, which the
''' Aplicacion constructor fills from the first command-line argument before it runs the conversion,
''' or else opens the MDISQL dialog. The conversion creates the .sdf file, then every table with its
''' indexes, then the foreign keys, links the source server and copies data in dependency order. It
''' stops at the first non-empty message. Encriptar is a reversible character substitution between
''' two equal-length alphabets. Creating a BaseDeDatosSQL or BaseDeDatosSQLCompact instance clears
''' the shared values for every caller.
''' </summary>
Public Class BaseDeDatosSQL
    Public Shared Server As String = "" 'NombrePC\SQLEXPRESS
    Public Shared Database As String = "" 'NombreBaseDeDatos
    Public Shared User As String = "" 'Usuario de Acceso
    Public Shared Pwd As String = "" 'Contraseña del Usuario de Acceso

    Sub New()
        Server = ""
        Database = ""
        User = ""
        Pwd = ""
    End Sub
End Class
Public Class BaseDeDatosSQLCompact
    Public Shared Database As String = "" 'NombreBaseDeDatos.sdf 
    Public Shared Pwd As String = "" 'Contraseña de Acceso

    Sub New()
        Database = ""
        Pwd = ""
    End Sub

End Class
Public Class Aplicacion
    Public Shared sTablasExcluir As String = "" '(sTablasExcluir)
    Public Shared blnInterficie As Boolean = True

    ''' <summary>
    ''' Expects one argument such as
    ''' ORIGEN=server,db,user,pwd;DESTINO=file.sdf,pwd;EXCLUIR=[T1][T2]. Only CmdArgs(0) is read,
    ''' and missing trailing list items become "".
    ''' </summary>
    Public Sub New(ByVal CmdArgs() As String)
        If CmdArgs.Length > 0 Then
            Dim CmdArg1() As String = Split(CmdArgs(0), ";")
            If UBound(CmdArg1) > -1 Then
                For I As Integer = 0 To UBound(CmdArg1)
                    Dim c() As String = Split(CmdArg1(I), "=")
                    Dim ValorArray() As String
                    ' A pair is used only if it splits into exactly two parts, so pieces without
                    ' "=" or with a second "=" in the value are skipped. Unknown keys are also
                    ' ignored.
                    If UBound(c) = 1 Then
                        Select Case c(0).ToUpper
                            Case "ORIGEN"
                                ValorArray = Split(c(1), ",")
                                BaseDeDatosSQL.Server = ValorArray(0)
                                BaseDeDatosSQL.Database = If(UBound(ValorArray) >= 1, ValorArray(1), "")
                                BaseDeDatosSQL.User = If(UBound(ValorArray) >= 2, ValorArray(2), "")
                                BaseDeDatosSQL.Pwd = If(UBound(ValorArray) >= 3, ValorArray(3), "")
                            Case "DESTINO"
                                ValorArray = Split(c(1), ",")
                                BaseDeDatosSQLCompact.Database = ValorArray(0)
                                BaseDeDatosSQLCompact.Pwd = If(UBound(ValorArray) >= 1, ValorArray(1), "")
                            Case "EXCLUIR"
                                sTablasExcluir = c(1)
                        End Select
                    End If
                Next
                ' Marks a run without the interface before the conversion starts. On failure, the
                ' message goes to standard error and the exit code is set to 1.
                blnInterficie = False
                Dim Resposta As String = LanzarProcesoCreacionSDF()
                If Resposta <> "" Then
                    Console.Error.WriteLine(Resposta)
                    Environment.ExitCode = 1
                End If
            End If
        Else
            MDISQL.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Each character found in the first alphabet is replaced by the character at the same position
    ''' in the second string. Decryption uses the reverse lookup, and characters in neither alphabet
    ''' pass through unchanged.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim I1%, I2%
        If bModoEncriptacion Then
            I1% = 1
            Do Until Mid$(Text, I1%, 1).Length = 0
                I2% = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid$(Text, I1%, 1))
                ' The replacement is always one character long, so the length of Text and the
                ' position I1% stay aligned.
                If I2% > 0 Then Text = Left$(Text, I1% - 1) & _
                        Mid$("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", I2%, 1) & _
                        Mid$(Text, I1% + 1)
                I1% = I1% + 1
                ' Characters after position 255 are left untranslated.
                If I1% > 255 Then Exit Do
            Loop
        Else
            I1% = 1
            Do Until Mid$(Text, I1%, 1).Length = 0
                I2% = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid$(Text, I1%, 1))
                If I2% > 0 Then Text = Left$(Text, I1% - 1) & _
                        Mid$("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", I2%, 1) & _
                        Mid$(Text, I1% + 1)
                I1% = I1% + 1
                If I1% > 255 Then Exit Do
            Loop
        End If
        Return Text
    End Function

    ''' <summary>
    ''' Returns "" on success, or the first error message, in which case later steps are not run.
    ''' </summary>
    Private Function LanzarProcesoCreacionSDF() As String
        Dim Mensaje As String = ""
        Dim i As Integer
        Dim Dt As DataTable
        Dim sSQL As String

        '==================================================================
        '- CREAR BASE DE DATOS SDF
        Mensaje = MdfToSdf.CrearDatabaseSDF
        If Mensaje <> "" Then Return Mensaje
        '==================================================================
        '- CREAR TABLAS
        sSQL = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES " & _
              "WHERE TABLE_TYPE='BASE TABLE' AND TABLE_NAME<>'dtproperties' " & _
              "ORDER BY TABLE_NAME"
        Dt = VGSQL.ExecuteSQL2DT(sSQL, Mensaje)
        If Mensaje <> "" Then Return Mensaje
        Dim sTabla As String = ""
        ' The first pass creates every table and its indexes. Foreign keys follow in a separate
        ' pass, so all referenced tables already exist.
        For i = 0 To Dt.Rows.Count - 1 Step 1
            sTabla = "dbo." & Dt.Rows(i).Item("TABLE_NAME")
            Mensaje = MdfToSdf.CrearTablasSDF(sTabla)
            If Mensaje <> "" Then Return Mensaje
            Mensaje = MdfToSdf.CrearIndices(sTabla)
            If Mensaje <> "" Then Return Mensaje
        Next
        'Relaciones
        For i = 0 To Dt.Rows.Count - 1 Step 1
            sTabla = "dbo." & Dt.Rows(i).Item("TABLE_NAME")
            Mensaje = MdfToSdf.CrearClavesExternas(sTabla)
            If Mensaje <> "" Then Return Mensaje

        Next
        '==================================================================
        '- Adición de Server y carga de Servidor
        '==================================================================
        Try
            ' Single quotes in the server name are doubled so the literal stays valid. Any
            ' exception from this call is swallowed, so the transfer continues regardless.
            sSQL = "EXEC sp_addlinkedserver '" & Replace(BaseDeDatosSQL.Server, "'", "''") & "', 'SQL Server'" '- Crea el Link a traves del Cliente de SQL
            VGSQL.ExecuteSQL(sSQL, "")
        Catch ex As Exception

        End Try
        '==================================================================
        '- TRASPASO DE DATOS
        '- PRIMERO DEFINIR ORDEN DE TRASPASO EN FUNCION DE RELACIONES
        '==================================================================
        sSQL = "SELECT Tabla,nivel,ISNULL(Dependencias,'') as Dependencias from Vge_Tablas Order by nivel asc,Tabla"
        Dt = VGSQL.ExecuteSQL2DT(sSQL, Mensaje)
        If Mensaje <> "" Then Return Mensaje
        ' Vge_Tablas is ordered by nivel ascending, so lower-level tables are copied before higher
        ' ones. The table name here is passed without the "dbo." prefix.
        For i = 0 To Dt.Rows.Count - 1 Step 1
            ' The name must appear wrapped in brackets in EXCLUIR. For example, with
            ' EXCLUIR=[Clientes], table Clientes is skipped.
            If InStr(sTablasExcluir, "[" & Dt.Rows(i).Item("Tabla") & "]") = 0 Then
                Mensaje = MdfToSdf.TraspasarTodosLosDatos(Dt.Rows(i).Item("Tabla"))
                If Mensaje <> "" Then Return Mensaje
            End If
        Next
        Return ""
    End Function

End Class
