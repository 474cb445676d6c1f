' Three helpers each turn one record, received as loosely typed values, into a single INSERT or
' UPDATE statement and run it through VGSQL.ExecuteSQL. The record goes to PerfilesCaja,
' TPVPermisosVendedores or TPVPerifericosCodigosDeControl. A bAlta flag picks the branch.
' DBNull.Value becomes SQL null, or 0 for the Acceso and ControlAplicacion flags. Text is written
' as N'...' with apostrophes doubled, and flags become 1 or 0. The helpers share no state, and
' each reports failure only by writing the exception text into its ByRef sError. The control-code
' helper runs a second UPDATE after the first statement to stamp FechaUltimaModificacion, so the
' row must exist by the time that UPDATE runs.
Imports System.Globalization
Imports CynoRex.Helpers

Partial Public Class ServicioComunicaciones


#Region "Funciones privadas"

#Region "Mantenimiento"

    ''' <summary>
    ''' bAlta picks INSERT (True) or UPDATE of the row whose Perfil matches (False). The other
    ''' parameters are Object so that DBNull.Value, text, numbers or Booleans can arrive in any
    ''' slot. sError is written only when something throws. On success it keeps whatever the caller
    ''' put in it, so the caller needs to clear it beforehand.
    ''' </summary>
    Private Shared Sub AltaModificacionPerfilesCaja(ByVal bAlta As Object, ByVal Perfil As Object, ByVal Descripcion As Object, ByVal TipoTerminal As Object, ByVal ImprimirDiarioEnImpresoraPredeterminada As Object, ByVal CopiaTicket As Object, ByVal EncendidoAuto As Object, ByVal SeccionDefecto As Object, ByVal ApagadoAuto As Object, ByVal Reservado1 As Object, ByVal Reservado2 As Object, ByVal Reservado3 As Object, ByRef sError As String)
        Try
            Dim sSql As Object
            ' bAlta is converted to Boolean at run time. True or any nonzero number selects the
            ' INSERT. Text that is neither a Boolean nor a number throws, and the exception lands
            ' in sError.
            If bAlta Then
                sSql = "INSERT INTO PerfilesCaja (Perfil,Descripcion,TipoTerminal,ImprimirDiarioEnImpresoraPredeterminada,CopiaTicket,EncendidoAuto,SeccionDefecto,"
                sSql = sSql & " ApagadoAuto, Reservado1, Reservado2, Reservado3)"
                sSql = sSql & " VALUES ("

                ' Perfil is the key and is the only value here without a DBNull test. It goes
                ' first so that it lines up with the first name in the column list.
                sSql = sSql & ValorNumericoSql(Perfil) & ","
                If Descripcion Is DBNull.Value Then
                    sSql = sSql & "null,"
                ELse
                    ' The N prefix makes SQL Server read the literal as Unicode text. Doubling
                    ' apostrophes keeps them inside the literal, so a value it's is written as
                    ' N'it''s'.
                    sSql = sSql & "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If TipoTerminal Is DBNull.Value Then
                    sSql = sSql & "null,"
                ELse
                    sSql = sSql & "N'" & Replace(TipoTerminal, "'", "''") & "',"
                End If
                If ImprimirDiarioEnImpresoraPredeterminada Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' Flags are written as 1 or 0 because concatenating a Boolean directly would
                    ' put the word True or False into the SQL. IIf converts its first argument to
                    ' Boolean, so True or -1 gives 1 and False or 0 gives 0.
                    sSql = sSql & IIf(ImprimirDiarioEnImpresoraPredeterminada, 1, 0) & ","
                End If
                If CopiaTicket Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(CopiaTicket, 1, 0) & ","
                End If
                If EncendidoAuto Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(EncendidoAuto, 1, 0) & ","
                End If
                If SeccionDefecto Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' SeccionDefecto is rendered unquoted through ValorNumericoSql, like Perfil,
                    ' so the caller must pass a numeric value here rather than text.
                    sSql = sSql & ValorNumericoSql(SeccionDefecto) & ","
                End If
                If ApagadoAuto Is DBNull.Value Then
                    sSql = sSql & "null,"
                ELse
                    sSql = sSql & IIf(ApagadoAuto, 1, 0) & ","
                End If
                If Reservado1 Is DBNull.Value Then
                    sSql = sSql & "null,"
                ELse
                    sSql = sSql & IIf(Reservado1, 1, 0) & ","
                End If
                If Reservado2 Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(Reservado2, 1, 0) & ","
                End If

                If Reservado3 Is DBNull.Value Then
                    ' The last value has no trailing comma because the closing parenthesis
                    ' follows. The values are positional and must stay in the same order as the
                    ' column list.
                    sSql = sSql & "null"
                Else
                    sSql = sSql & IIf(Reservado3, 1, 0)
                End If
                sSql = sSql & ")"

            Else
                'Modificación
                sSql = "UPDATE PerfilesCaja SET Descripcion="

                ' The UPDATE rewrites every column except Perfil. DBNull here stores null rather
                ' than leaving the old value, so a caller changing one field must pass the current
                ' values of all the others.
                If Descripcion Is DBNull.Value Then
                    sSql = sSql & "null,"
                ELse
                    sSql = sSql & "N'" & Replace(Descripcion, "'", "''") & "',"
                End If

                sSql = sSql & "TipoTerminal="
                If TipoTerminal Is DBNull.Value Then
                    sSql = sSql & "null,"
                ELse
                    sSql = sSql & "N'" & Replace(TipoTerminal, "'", "''") & "',"
                End If

                sSql = sSql & "ImprimirDiarioEnImpresoraPredeterminada="
                If ImprimirDiarioEnImpresoraPredeterminada Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(ImprimirDiarioEnImpresoraPredeterminada, 1, 0) & ","
                End If

                sSql = sSql & "CopiaTicket="
                If CopiaTicket Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(CopiaTicket, 1, 0) & ","
                End If

                sSql = sSql & "EncendidoAuto="
                If EncendidoAuto Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(EncendidoAuto, 1, 0) & ","
                End If

                sSql = sSql & "SeccionDefecto="
                If SeccionDefecto Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & ValorNumericoSql(SeccionDefecto) & ","
                End If

                sSql = sSql & "ApagadoAuto="
                If ApagadoAuto Is DBNull.Value Then
                    sSql = sSql & "null,"
                ELse
                    sSql = sSql & IIf(ApagadoAuto, 1, 0) & ","
                End If

                sSql = sSql & "Reservado1="
                If Reservado1 Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(Reservado1, 1, 0) & ","
                End If

                sSql = sSql & "Reservado2="
                If Reservado2 Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & IIf(Reservado2, 1, 0) & ","
                End If

                sSql = sSql & "Reservado3="
                If Reservado3 Is DBNull.Value Then
                    sSql = sSql & "null"
                Else
                    sSql = sSql & IIf(Reservado3, 1, 0)
                End If

                ' Only the row whose Perfil matches is changed. Nothing here checks how many rows
                ' were affected, so an unknown Perfil simply updates nothing.
                sSql = sSql & " WHERE Perfil='" & Replace(Perfil, "'", "''") & "'"
            End If
            ' A single statement is run per call, and any exception from it is caught below.
            VGSQL.ExecuteSQL(sSql, False, True)
        Catch ex As Exception
            ' Only the message is kept; the exception type and the SQL text are not reported to
            ' the caller.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates one permission row, which is identified by the pair Vendedor and
    ''' TPVTareaID. On failure the exception message goes into sError, and sError is left untouched
    ''' on success.
    ''' </summary>
    Private Shared Sub AltaModificacionTPVPermisosVendedores(ByVal bAlta As Object, ByVal Vendedor As Object, ByVal TPVTareaID As Object, ByVal TPVTarea As Object, ByVal Acceso As Object, ByRef sError As String)
        Try
            Dim sSql As String
            If bAlta Then
                sSql = " INSERT INTO TPVPermisosVendedores (Vendedor,TPVTareaID,TPVTarea,Acceso)"
                sSql = sSql & " VALUES("
                If Vendedor Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' Vendedor is written unquoted through ValorNumericoSql, so it has to be
                    ' numeric.
                    sSql = sSql & ValorNumericoSql(Vendedor) & ","
                End If
                If TPVTareaID Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & Replace(TPVTareaID, "'", "''") & "',"
                End If
                If TPVTarea Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & Replace(TPVTarea, "'", "''") & "',"
                End If
                If Acceso Is DBNull.Value Then
                    ' Here DBNull is stored as 0 instead of null, so a missing Acceso value always
                    ' means no access.
                    sSql = sSql & "0)"
                ELse
                    sSql = sSql & IIf(Acceso, 1, 0) & ")"
                End If
            Else
                ' Only TPVTarea and Acceso are rewritten. Vendedor and TPVTareaID are the key and
                ' are used solely in the WHERE clause.
                sSql = " UPDATE TPVPermisosVendedores SET "
                If TPVTarea Is DBNull.Value Then
                    sSql = sSql & "TPVTarea=null,"
                Else
                    sSql = sSql & "TPVTarea=N'" & Replace(TPVTarea, "'", "''") & "',"
                End If
                If Acceso Is DBNull.Value Then
                    sSql = sSql & "Acceso=0"
                Else
                    sSql = sSql & "Acceso=" & IIf(Acceso, 1, 0)
                End If
                ' Both key parts must match. TPVTareaID is compared as quoted Unicode text and
                ' Vendedor as a number.
                sSql = sSql & " WHERE Vendedor=" & ValorNumericoSql(Vendedor) & " AND TPVTareaID=N'" & Replace(TPVTareaID, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSql, False, True)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Writes one control-code row and then stamps its FechaUltimaModificacion in a second
    ''' statement. The row is keyed by IdCodigoDeControl together with Macro.
    ''' </summary>
    Private Shared Sub AltaModificacionTPVPerifericosCodigosDeControl(ByVal bAlta As Object, ByVal IdCodigoDeControl As Object, ByVal Macro As Object, ByVal ValorHexPeriferico As Object, ByVal ValorStringPantalla As Object, ByVal ControlAplicacion As Object, ByVal Descripcion As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)
        ' Declared outside the Try so that the Catch can add the SQL text that was being built or
        ' run to the error message.
        Dim sSql As String = ""
        Try
            If bAlta Then
                ' FechaUltimaModificacion is absent from this column list. It is set only by the
                ' second UPDATE further down, which finds the row through the same key.
                sSql = " INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ValorHexPeriferico, ValorStringPantalla, ControlAplicacion, Descripcion)"
                sSql = sSql & " VALUES("
                If IdCodigoDeControl Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & ValorNumericoSql(IdCodigoDeControl) & ","
                End If
                If Macro Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & Replace(Macro, "'", "''") & "',"
                End If
                If ValorHexPeriferico Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & Replace(ValorHexPeriferico, "'", "''") & "',"
                End If
                If ValorStringPantalla Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & Replace(ValorStringPantalla, "'", "''") & "',"
                End If
                If ControlAplicacion Is DBNull.Value Then
                    ' As with Acceso in the permissions helper, a DBNull flag is stored as 0
                    ' rather than null.
                    sSql = sSql & "0,"
                Else
                    sSql = sSql & IIf(ControlAplicacion, 1, 0) & ","
                End If
                If Descripcion Is DBNull.Value Then
                    sSql = sSql & "null)"
                Else
                    sSql = sSql & "N'" & Replace(Descripcion, "'", "''") & "')"
                End If
            Else
                ' IdCodigoDeControl and Macro form the key, so they are not in the SET list.
                sSql = " UPDATE TPVPerifericosCodigosDeControl SET "
                If ValorHexPeriferico Is DBNull.Value Then
                    sSql = sSql & "ValorHexPeriferico=null,"
                Else
                    sSql = sSql & "ValorHexPeriferico=N'" & Replace(ValorHexPeriferico, "'", "''") & "',"
                End If
                If ValorStringPantalla Is DBNull.Value Then
                    sSql = sSql & "ValorStringPantalla=null,"
                Else
                    sSql = sSql & "ValorStringPantalla=N'" & Replace(ValorStringPantalla, "'", "''") & "',"
                End If
                If Descripcion Is DBNull.Value Then
                    sSql = sSql & "Descripcion=null,"
                Else
                    sSql = sSql & "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If ControlAplicacion Is DBNull.Value Then
                    sSql = sSql & "ControlAplicacion=0"
                Else
                    sSql = sSql & "ControlAplicacion=" & IIf(ControlAplicacion, 1, 0)
                End If
                sSql = sSql & " WHERE IdCodigoDeControl=" & ValorNumericoSql(IdCodigoDeControl) & " AND Macro=N'" & Replace(Macro, "'", "''") & "'"
            End If
            ' This statement must run first. For an INSERT, the date UPDATE below finds no row
            ' until it has been executed.
            VGSQL.ExecuteSQL(sSql, False, True)

            ' CDate converts the value, and DBNull or unparseable text throws here, after the
            ' first statement has already been executed. InvariantCulture keeps / and : literal,
            ' and CONVERT style 103 reads the string day first, dd/mm/yyyy, regardless of the
            ' server's language.
            sSql = "UPDATE TPVPerifericosCodigosDeControl SET FechaUltimaModificacion=CONVERT(Datetime,'" & CDate(FechaUltimaModificacion).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103)"
            sSql = sSql & " WHERE IdCodigoDeControl=" & ValorNumericoSql(IdCodigoDeControl) & " AND Macro=N'" & Replace(Macro, "'", "''") & "'"
            VGSQL.ExecuteSQL(sSql, False, True)
        Catch ex As Exception
            ' If CDate fails while the date UPDATE is being built, the assignment never completes,
            ' so sSql still holds the first statement. If the second ExecuteSQL fails, sSql holds
            ' the date UPDATE.
            sError = ex.Message & " SQL= " & sSql
        End Try
    End Sub

#End Region

#End Region

End Class
