' Builds SQL statements as text and runs them to add or change rows in two tables:
' TpvArticulosConfiguracion and TpvCrm. Each method takes its values as Object, and DBNull.Value
' stands for SQL null. Text values are quoted with any single quote doubled, and numbers go
' through NumeroSql; the finished statement is passed to ExecuteSQL. Exceptions are caught, not
' rethrown: the message and the SQL being built or run are written into the ByRef sError argument,
' so callers must check it after each call. The article method runs two statements in order, the
' insert or update and then an update that stamps FechaUltimaModificacion on the row found by the
' same three keys.
Imports System.Web.Services
Imports CynoRex.Helpers
Imports CynoRex.Helpers.SqlServer
Imports TelviZa.Win.Controls
Imports System.Drawing
Imports System.Globalization

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Inserts a new article or family configuration row when bAlta is true, or otherwise updates
    ''' the row identified by CodigoDeArticulo, EsFamilia and SeccionId. The key values are written
    ''' on insert but never reassigned on update. sError is only written when something throws, so
    ''' it keeps whatever value the caller passed in on success.
    ''' </summary>
    Private Shared Sub AltaModificacionTpvArticulosConfiguracion(ByVal bAlta As Object, ByVal CodigoDeArticulo As Object, ByVal EsFamilia As Object, ByVal Descripcion As Object, ByVal PosicionBarra As Object, ByVal Color As Object, ByVal Fuente As Object, _
            ByVal NumeroPeriferico1 As Object, ByVal NombrePeriferico1 As Object, ByVal TiendaPeriferico1 As Object, ByVal CajaPeriferico1 As Object, _
            ByVal NumeroPeriferico2 As Object, ByVal NombrePeriferico2 As Object, ByVal TiendaPeriferico2 As Object, ByVal CajaPeriferico2 As Object, _
            ByVal NumeroPeriferico3 As Object, ByVal NombrePeriferico3 As Object, ByVal TiendaPeriferico3 As Object, ByVal CajaPeriferico3 As Object, _
            ByVal Ocultar As Object, ByVal ColorFuente As Object, ByVal SeccionId As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)

        ' Declared outside the Try so the Catch can report the statement text as far as it was
        ' built.
        Dim sSql = ""
        Try
            ' bAlta is Object, so If converts it to Boolean at run time; True or any nonzero
            ' number selects the INSERT path.
            If bAlta Then
                sSql = "INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,Color,Fuente,"
                sSql &= "NumeroPeriferico1,NombrePeriferico1,TiendaPeriferico1,CajaPeriferico1, "
                sSql &= "NumeroPeriferico2,NombrePeriferico2,TiendaPeriferico2,CajaPeriferico2, "
                sSql &= "NumeroPeriferico3,NombrePeriferico3,TiendaPeriferico3,CajaPeriferico3, "
                sSql &= "Ocultar,ColorFuente,SeccionId)"
                sSql &= " VALUES ("
                ' The key columns have no DBNull branch. EsFamilia is written as 1 or 0, and a
                ' code such as AB'1 becomes the literal 'AB''1'.
                sSql &= "'" & Replace(CodigoDeArticulo, "'", "''") & "'," & IIf(EsFamilia, 1, 0) & ","
                If Descripcion Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If PosicionBarra Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    ' Numeric columns take NumeroSql's text unquoted, so its output must already
                    ' be a valid SQL number.
                    sSql &= "" & NumeroSql(PosicionBarra) & ","
                End If
                If Color Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(Color) & ","
                End If
                If Fuente Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(Fuente, "'", "''") & "',"
                End If
                If NumeroPeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(NumeroPeriferico1) & ","
                End If
                If NombrePeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(NombrePeriferico1, "'", "''") & "',"
                End If
                If TiendaPeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(TiendaPeriferico1) & ","
                End If
                If CajaPeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(CajaPeriferico1) & ","
                End If
                ' TpvPeriferico2
                If NumeroPeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(NumeroPeriferico2) & ","
                End If
                If NombrePeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(NombrePeriferico2, "'", "''") & "',"
                End If
                If TiendaPeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(TiendaPeriferico2) & ","
                End If
                If CajaPeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(CajaPeriferico2) & ","
                End If
                ' TpvPeriferico3
                If NumeroPeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(NumeroPeriferico3) & ","
                End If
                If NombrePeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(NombrePeriferico3, "'", "''") & "',"
                End If
                If TiendaPeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(TiendaPeriferico3) & ","
                End If
                If CajaPeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(CajaPeriferico3) & ","
                End If

                ' A null Ocultar stays null on insert, while a non-null value is reduced to 1 or
                ' 0.
                If Ocultar Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & IIf(Ocultar, 1, 0) & ","
                End If
                If ColorFuente Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(ColorFuente, "'", "''") & "',"
                End If
                ' SeccionId is the last value, so it has no trailing comma and the closing
                ' parenthesis follows directly.
                If SeccionId Is DBNull.Value Then
                    sSql &= "null"
                Else
                    ' SeccionId is written as an N'' Unicode literal, while the other text columns
                    ' here use plain quotes.
                    sSql &= "N'" & Replace(SeccionId, "'", "''") & "'"
                End If


                sSql &= ")"
            Else
                ' Only the columns from Descripcion to ColorFuente are assigned here. The key
                ' columns are used in the WHERE and are never changed by this statement.
                sSql = "UPDATE TpvArticulosConfiguracion SET Descripcion="
                ' Each SET assignment appends the column name, then null or the value, followed by
                ' a comma, up to CajaPeriferico3. DBNull clears the column rather than leaving it
                ' unchanged.
                If Descripcion Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(Descripcion, "'", "''") & "',"
                End If

                sSql &= "PosicionBarra="
                If PosicionBarra Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(PosicionBarra) & ","
                End If

                sSql &= "Color="
                If Color Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(Color) & ","
                End If

                sSql &= "Fuente="
                If Fuente Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(Fuente, "'", "''") & "',"
                End If

                sSql &= "NumeroPeriferico1="
                If NumeroPeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(NumeroPeriferico1) & ","
                End If

                sSql &= "NombrePeriferico1="
                If NombrePeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(NombrePeriferico1, "'", "''") & "',"
                End If

                sSql &= "TiendaPeriferico1="
                If TiendaPeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(TiendaPeriferico1) & ","
                End If

                sSql &= "CajaPeriferico1="
                If CajaPeriferico1 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(CajaPeriferico1) & ","
                End If
                ' TpvPeriferico2
                sSql &= "NumeroPeriferico2="
                If NumeroPeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(NumeroPeriferico2) & ","
                End If

                sSql &= "NombrePeriferico2="
                If NombrePeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(NombrePeriferico2, "'", "''") & "',"
                End If

                sSql &= "TiendaPeriferico2="
                If TiendaPeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(TiendaPeriferico2) & ","
                End If

                sSql &= "CajaPeriferico2="
                If CajaPeriferico2 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(CajaPeriferico2) & ","
                End If
                ' TpvPeriferico3
                sSql &= "NumeroPeriferico3="
                If NumeroPeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(NumeroPeriferico3) & ","
                End If

                sSql &= "NombrePeriferico3="
                If NombrePeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "'" & Replace(NombrePeriferico3, "'", "''") & "',"
                End If

                sSql &= "TiendaPeriferico3="
                If TiendaPeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(TiendaPeriferico3) & ","
                End If

                sSql &= "CajaPeriferico3="
                If CajaPeriferico3 Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(CajaPeriferico3) & ","
                End If

                sSql &= "Ocultar="
                If Ocultar Is DBNull.Value Then
                    ' No trailing comma here; the next assignment adds its own.
                    sSql &= "null"
                Else
                    sSql &= "" & IIf(Ocultar, 1, 0)
                End If

                ' The comma comes at the front here because the Ocultar branch above leaves none.
                ' ColorFuente is the last assignment, so it ends without one before WHERE.
                sSql &= ",ColorFuente="
                If ColorFuente Is DBNull.Value Then
                    sSql &= "null"
                Else
                    sSql &= "'" & Replace(ColorFuente, "'", "''") & "'"
                End If

                ' Matches on the same key triple that the insert writes, so a row can only be
                ' found again with the same CodigoDeArticulo, EsFamilia flag and SeccionId. An
                ' UPDATE that matches no row changes nothing.
                sSql &= " WHERE CodigoDeArticulo='" & Replace(CodigoDeArticulo, "'", "''") & "' AND EsFamilia=" & IIf(EsFamilia, 1, 0)
                sSql &= " AND  SeccionId=N'" & Replace(SeccionId, "'", "''") & "'"
            End If
            ExecuteSQL(sSql, False, True)

            ' Runs only after the first statement returns without throwing; if that statement
            ' fails, the timestamp is not written. The date is formatted day first with the
            ' invariant culture, and CONVERT style 103 also reads day before month, so the format
            ' string and the style number must change together. Both the insert and the update
            ' paths reach this step, which is why FechaUltimaModificacion is absent from the
            ' INSERT column list.
            sSql = "UPDATE TpvArticulosConfiguracion SET FechaUltimaModificacion=CONVERT(Datetime,'" & CDate(FechaUltimaModificacion).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103)"
            sSql &= " WHERE CodigoDeArticulo='" & Replace(CodigoDeArticulo, "'", "''") & "' AND EsFamilia=" & IIf(EsFamilia, 1, 0)
            sSql &= " AND  SeccionId=N'" & Replace(SeccionId, "'", "''") & "'"
            ExecuteSQL(sSql, False, True)
        Catch ex As Exception
            ' Overwrites sError rather than appending to it. The SQL shown can be either the main
            ' statement or the timestamp update, depending on which one failed.
            sError = ex.Message & " SQL: " & sSql
        End Try
    End Sub
    ''' <summary>
    ''' Adds a question and answer row to TpvCrm when bAlta is true. Otherwise it changes only
    ''' Desactivado on existing rows that match the question and answer text. Errors are reported
    ''' through sError in the same way as the article method.
    ''' </summary>
    Private Shared Sub AltaModificacionTpvCrm(ByVal bAlta As Object, ByVal Pregunta As Object, ByVal Respuesta As Object, ByVal TipoRespuesta As Object, _
                ByVal Desactivado As Object, ByRef sError As String)
        Dim sSql As String = ""
        Try
            If bAlta Then
                sSql = "INSERT INTO TpvCrm (Pregunta,Respuesta,TipoRespuesta,Desactivado)"
                sSql &= " VALUES ("

                If Pregunta Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    ' Pregunta and Respuesta are written as N'' Unicode literals with any single
                    ' quote doubled.
                    sSql &= "N'" & Replace(Pregunta, "'", "''") & "',"
                End If
                If Respuesta Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "N'" & Replace(Respuesta, "'", "''") & "',"
                End If
                If TipoRespuesta Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "" & NumeroSql(TipoRespuesta) & ","
                End If
                ' A null Desactivado becomes 0 instead of SQL null, here and in the update branch,
                ' so the column always receives 0 or 1 from this method.
                If Desactivado Is DBNull.Value Then
                    sSql &= "0"
                Else
                    sSql &= "" & IIf(Desactivado, 1, 0)
                End If

                sSql &= ")"
            Else
                sSql = "UPDATE TpvCrm SET Desactivado="
                If Desactivado Is DBNull.Value Then
                    sSql &= "0"
                Else
                    sSql &= "" & IIf(Desactivado, 1, 0)
                End If
                ' LIKE with no added wildcards works as an equality test only while the text holds
                ' no % or _ characters. Only quotes are escaped, so such characters act as
                ' patterns, and every row that matches gets the new Desactivado value.
                sSql &= " WHERE Pregunta like N'" & Replace(Pregunta, "'", "''") & "' AND Respuesta like N'" & Replace(Respuesta, "'", "''") & "'"
            End If
            ExecuteSQL(sSql, False, True)

        Catch ex As Exception
            ' Set only when building or running the statement throws, with the statement text
            ' appended to help locate the failing input.
            sError = ex.Message & " sSQL: " & sSql
        End Try
    End Sub

End Class
