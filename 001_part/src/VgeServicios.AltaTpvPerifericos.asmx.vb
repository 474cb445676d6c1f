' Two SOAP web methods each write one row of point-of-sale peripheral configuration into a client
' database chosen by `IdClienteSydeRel`. One handles the peripherals table and one handles the
' charset mapping table. Each method checks the SOAP credentials header and opens a connection. It
' then looks up the row by its key to choose between INSERT and UPDATE, and builds the SQL text
' from the first row of the incoming DataTable. The table's date trigger is disabled around the
' write and re-enabled in a Finally block. The returned string is empty unless an exception
' message is passed back.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Globalization
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


#Region "Configuraciones SydeRel"
    '' -----------------------------------------------------------------------------
    '' TPVPerifericos
    '' -----------------------------------------------------------------------------

    <WebMethod(), _
         SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
     Public Function AltaModificacionTPVPerifericos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        ' Inserts or updates the `TPVPerifericos` row identified by `NumeroDeTienda`,
        ' `NumeroDeCaja` and `NumeroDePeriferico`, taken from `dttRegistro.Rows(0)`. Any further
        ' rows in the table are ignored.
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim oCnx As SqlClient.SqlConnection = Nothing
        Dim trnPv As SqlClient.SqlTransaction = Nothing
        Dim dtt As DataTable
        Dim bNuevo As Boolean = False
        Dim sSQL As String
        Dim sRes As String = ""

        ' A failed credential check returns an empty string without opening a connection, so it
        ' looks the same to the caller as a successful write.
        If oCredenciales.ComprobarCredenciales(sCnx) = False Then
            Return ""
        End If

        ' This runs on the incoming table before any value is read, so the
        ' `FechaUltimaModificacion` written by the INSERT is whatever value this call leaves in
        ' the row.
        AdjustDSTimeZone(dttRegistro)

        Try
            ' If the connection can't be opened, the method returns here, before the Try/Finally
            ' below, so no trigger statement is ever sent on a connection that is Nothing.
            oCnx = Aplicacion.AbrirConexion(sCnx)
        Catch ex As Exception
            Return ex.Message
        End Try

        Try
            With dttRegistro
                ' If `dttRegistro` has no rows, `.Rows(0)` throws here and the Catch below returns
                ' that exception's message. A lookup that returns Nothing or zero rows selects the
                ' INSERT branch.
                dtt = Aplicacion.ExecuteSQL2DT(oCnx, "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & ValorNumericoSQL(.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorNumericoSQL(.Rows(0)("NumeroDeCaja")) & " AND NumeroDePeriferico=" & ValorNumericoSQL(.Rows(0)("NumeroDePeriferico")), trnPv)
                If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                    bNuevo = True
                End If

                ' The trigger is disabled only after the lookup and before any write. From this
                ' point the Finally block always tries to re-enable it, including after Exit Try
                ' or an exception.
                Aplicacion.ExecuteSQL(oCnx, "ALTER TABLE [TPVPerifericos] DISABLE TRIGGER TPVPerifericos_DateTrig", trnPv)

                If bNuevo Then

                    'Se ha metido Cajas porque puede pasar que se borren las cajas (por haberse cambiado el numero de cajas) y quedarse huérfana la tabla TPVPerifericos
                    dtt = Aplicacion.ExecuteSQL2DT(oCnx, "SELECT * FROM Cajas WHERE NumeroDeTienda=" & ValorNumericoSQL(.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorNumericoSQL(.Rows(0)("NumeroDeCaja")), trnPv)
                    ' When the store/till pair has no `Cajas` row, Exit Try skips the INSERT and
                    ' its execution. The Finally block still re-enables the trigger, and the
                    ' method returns an empty string with nothing written.
                    If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                        Exit Try
                    End If
                    ' The 17 listed columns must stay in the same order as the values appended
                    ' below. Each value adds its own trailing comma, except the last one.
                    sSQL = "INSERT INTO TPVPerifericos (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto,"
                    sSQL = sSQL & "NombreWin,Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                    sSQL = sSQL & " VALUES ("
                    sSQL = sSQL & ValorNumericoSQL(.Rows(0)("NumeroDeTienda")) & "," & ValorNumericoSQL(.Rows(0)("NumeroDeCaja")) & ",'" & ValorNumericoSQL(.Rows(0)("NumeroDePeriferico")) & "',"
                    ' Every optional column follows the same pattern: DBNull becomes the SQL
                    ' literal null, and text gets its single quotes doubled. For example, a name
                    ' `O'Neil` is written as `N'O''Neil'`.
                    If .Rows(0)("NombrePeriferico") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' The `N` prefix makes the literal a Unicode string, so characters outside
                        ' the server code page are kept for the name columns.
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("NombrePeriferico"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoPeriferico") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("TipoPeriferico"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoPuerto") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("TipoPuerto"), "'", "''") & "',"
                    End If
                    If .Rows(0)("NumeroDePuerto") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("NumeroDePuerto")) & ","
                    End If
                    If .Rows(0)("NombreWin") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("NombreWin"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Velocidad") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("Velocidad")) & ","
                    End If
                    If .Rows(0)("Paridad") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("Paridad"), "'", "''") & "',"
                    End If
                    If .Rows(0)("BitsDatos") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("BitsDatos")) & ","
                    End If
                    If .Rows(0)("BitsStop") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("BitsStop")) & ","
                    End If
                    If .Rows(0)("FlowControl") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("FlowControl"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Activo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' `Activo` is turned into a numeric literal, so True is written as 1 and
                        ' False as 0.
                        sSQL = sSQL & IIf(.Rows(0)("Activo"), 1, 0) & ","
                    End If
                    If .Rows(0)("IdCharset") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("IdCharset")) & ","
                    End If
                    If .Rows(0)("IdCodigoDeControl") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("IdCodigoDeControl")) & ","
                    End If
                    ' `FechaUltimaModificacion` is the last value, so neither branch adds a comma;
                    ' the closing parenthesis is appended just after.
                    If .Rows(0)("FechaUltimaModificacion") Is DBNull.Value Then
                        sSQL = sSQL & "null"
                    Else
                        ' The text returned by `FechaSQL` is wrapped in single quotes here, which
                        ' makes it a date literal in the statement.
                        sSQL = sSQL & "'" & FechaSQL(.Rows(0)("FechaUltimaModificacion")) & "'"
                    End If
                    sSQL = sSQL & ")"
                Else

                    ' The UPDATE rewrites every non-key column except `FechaUltimaModificacion`,
                    ' so an update leaves the stored date as it was. The three key columns appear
                    ' only in the WHERE clause.
                    sSQL = "UPDATE TPVPerifericos SET NombrePeriferico="
                    If .Rows(0)("NombrePeriferico") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("NombrePeriferico"), "'", "''") & "',"
                    End If

                    sSQL = sSQL & "TipoPeriferico="
                    If .Rows(0)("TipoPeriferico") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("TipoPeriferico"), "'", "''") & "',"
                    End If

                    sSQL = sSQL & "TipoPuerto="
                    If .Rows(0)("TipoPuerto") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("TipoPuerto"), "'", "''") & "',"
                    End If

                    sSQL = sSQL & "NumeroDePuerto="
                    If .Rows(0)("NumeroDePuerto") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("NumeroDePuerto")) & ","
                    End If

                    sSQL = sSQL & "NombreWin="
                    If .Rows(0)("NombreWin") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("NombreWin"), "'", "''") & "',"
                    End If

                    sSQL = sSQL & "Velocidad="
                    If .Rows(0)("Velocidad") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("Velocidad")) & ","
                    End If

                    sSQL = sSQL & "Paridad="
                    If .Rows(0)("Paridad") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("Paridad"), "'", "''") & "',"
                    End If

                    sSQL = sSQL & "BitsDatos="
                    If .Rows(0)("BitsDatos") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("BitsDatos")) & ","
                    End If

                    sSQL = sSQL & "BitsStop="
                    If .Rows(0)("BitsStop") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("BitsStop")) & ","
                    End If
                    sSQL = sSQL & "FlowControl="
                    If .Rows(0)("FlowControl") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(0)("FlowControl"), "'", "''") & "',"
                    End If
                    sSQL = sSQL & "Activo="
                    If .Rows(0)("Activo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & IIf(.Rows(0)("Activo"), 1, 0) & ","
                    End If

                    sSQL = sSQL & "IdCharset="
                    If .Rows(0)("IdCharset") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("IdCharset")) & ","
                    End If

                    sSQL = sSQL & "IdCodigoDeControl="
                    If .Rows(0)("IdCodigoDeControl") Is DBNull.Value Then
                        ' `IdCodigoDeControl` is the last assignment, so it has no trailing comma
                        ' before the WHERE clause.
                        sSQL = sSQL & "null"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("IdCodigoDeControl"))
                    End If

                    ' This uses the same three-column key as the lookup, so it targets the row
                    ' that made `bNuevo` False.
                    sSQL = sSQL & " WHERE NumeroDeTienda=" & ValorNumericoSQL(.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorNumericoSQL(.Rows(0)("NumeroDeCaja")) & " AND NumeroDePeriferico=" & ValorNumericoSQL(.Rows(0)("NumeroDePeriferico"))

                End If
            End With
            ' One execution serves both branches. It is skipped when Exit Try leaves the block
            ' early.
            Aplicacion.ExecuteSQL(oCnx, sSQL, trnPv)
        Catch ex As Exception
            ' The exception message becomes the return value. An empty result therefore covers
            ' success, a missing `Cajas` row, and a failed credential check.
            sRes = ex.Message
        Finally
            Try
                ' Errors while re-enabling the trigger are swallowed, so they never replace the
                ' message already stored in `sRes`.
                Aplicacion.ExecuteSQL(oCnx, "ALTER TABLE [TPVPerifericos] ENABLE TRIGGER TPVPerifericos_DateTrig", trnPv)
            Catch
            End Try
        End Try

        ' The connection is closed only after the trigger has been re-enabled on it.
        Aplicacion.CerrarConexion(oCnx)

        Return sRes
    End Function

    ''' <summary>
    ''' Inserts or updates one `TPVPerifericosCharset` entry identified by `IdCharset` and
    ''' `SecuenciaEntrada`, using the first row of `dttRegistro`, with the same credential,
    ''' connection and trigger handling as the method above.
    ''' </summary>
    <WebMethod(), _
             SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
         Public Function AltaModificacionTPVPerifericosCharset(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim oCnx As SqlClient.SqlConnection = Nothing
        Dim trnPv As SqlClient.SqlTransaction = Nothing
        Dim dtt As DataTable
        Dim bNuevo As Boolean = False
        Dim sSQL As String
        Dim sRes As String = ""

        If oCredenciales.ComprobarCredenciales(sCnx) = False Then
            Return ""
        End If

        AdjustDSTimeZone(dttRegistro)

        Try
            oCnx = Aplicacion.AbrirConexion(sCnx)
        Catch ex As Exception
            Return ex.Message
        End Try

        Try
            With dttRegistro
                ' The case- and accent-sensitive collation on the comparison makes `a` and `A`
                ' separate entries of the same charset. A lookup for `A` won't match an `a` row,
                ' so it leads to an INSERT.
                dtt = Aplicacion.ExecuteSQL2DT(oCnx, "SELECT * FROM TPVPerifericosCharset WHERE IdCharset=" & ValorNumericoSQL(.Rows(0)("IdCharset")) & " AND SecuenciaEntrada COLLATE Latin1_General_CS_AS=N'" & Replace(.Rows(0)("SecuenciaEntrada"), "'", "''") & "'", trnPv)
                If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                    bNuevo = True
                End If

                ' The trigger is disabled before either write and re-enabled in the Finally block
                ' below, whatever the outcome.
                Aplicacion.ExecuteSQL(oCnx, "ALTER TABLE [TPVPerifericosCharset] DISABLE TRIGGER TPVPerifericosCharset_DateTrig", trnPv)

                If bNuevo Then
                    'no pueden borrar caracteres ni eliminar entradas de la tabla
                    sSQL = "INSERT INTO TPVPerifericosCharset (IdCharset,SecuenciaEntrada,SecuenciaSalida,Id,FechaUltimaModificacion)"
                    sSQL = sSQL & " VALUES("
                    ' `IdCharset` has no DBNull check, unlike the other columns, so its value goes
                    ' straight through `ValorNumericoSQL`.
                    sSQL = sSQL & ValorNumericoSQL(.Rows(0)("IdCharset")) & ","
                    If .Rows(0)("SecuenciaEntrada") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' `SecuenciaEntrada` was already used in the lookup above, where its value
                        ' was passed to Replace before this null check is reached.
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("SecuenciaEntrada"), "'", "''") & "',"
                    End If
                    If .Rows(0)("SecuenciaSalida") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("SecuenciaSalida"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Id") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("Id")) & ","
                    End If
                    If .Rows(0)("FechaUltimaModificacion") Is DBNull.Value Then
                        ' The closing parenthesis of VALUES is appended in both branches of the
                        ' last column.
                        sSQL = sSQL & "null)"
                    Else
                        sSQL = sSQL & "'" & FechaSQL(.Rows(0)("FechaUltimaModificacion")) & "')"
                    End If
                Else
                    ' Only `Id` and `SecuenciaSalida` are changed. `FechaUltimaModificacion` keeps
                    ' its stored value, and the key columns stay as they are.
                    sSQL = "UPDATE TPVPerifericosCharset SET "
                    If .Rows(0)("Id") Is DBNull.Value Then
                        sSQL = sSQL & "Id=null,"
                    Else
                        sSQL = sSQL & "Id=" & ValorNumericoSQL(.Rows(0)("Id")) & ","
                    End If
                    If .Rows(0)("SecuenciaSalida") Is DBNull.Value Then
                        sSQL = sSQL & "SecuenciaSalida=null"
                    Else
                        sSQL = sSQL & "SecuenciaSalida=N'" & Replace(.Rows(0)("SecuenciaSalida"), "'", "''") & "'"
                    End If
                    ' The WHERE clause repeats the lookup's case-sensitive comparison, so the
                    ' update touches exactly the entries the SELECT found.
                    sSQL = sSQL & " WHERE IdCharset=" & ValorNumericoSQL(.Rows(0)("IdCharset")) & " AND SecuenciaEntrada  COLLATE Latin1_General_CS_AS=N'" & Replace(.Rows(0)("SecuenciaEntrada"), "'", "''") & "'"
                End If
            End With
            ' This runs the INSERT or UPDATE built above. Any exception goes to the Catch, and its
            ' message is returned.
            Aplicacion.ExecuteSQL(oCnx, sSQL, trnPv)

        Catch ex As Exception
            sRes = ex.Message
        Finally
            Try
                ' A failure while re-enabling the trigger is ignored, so the result still reflects
                ' the write itself.
                Aplicacion.ExecuteSQL(oCnx, "ALTER TABLE [TPVPerifericosCharset] ENABLE TRIGGER TPVPerifericosCharset_DateTrig", trnPv)
            Catch
            End Try
        End Try

        ' The connection is closed after the Finally block has run, whether the write succeeded or
        ' failed.
        Aplicacion.CerrarConexion(oCnx)

        Return sRes
    End Function

#End Region


End Class
