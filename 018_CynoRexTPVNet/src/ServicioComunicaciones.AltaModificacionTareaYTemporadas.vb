' Builds and runs one INSERT or UPDATE statement for a row of the Tareas or Temporadas table from
' loosely typed values, with the Object flag bAlta choosing between the two. Each value is checked
' against DBNull, which becomes SQL null, or 0 for the flag columns. Otherwise it becomes one of
' these: a Unicode N'...' literal with its single quotes doubled, numeric text from NumeroSQL, a
' 1/0 flag, or a CONVERT call for dates. The finished text goes to VGSQL.ExecuteSQL. Any exception
' raised while building or running it is caught, and its message is written to sError, so callers
' check sError instead of catching; on success sError is not assigned.
Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' bAlta is tested directly by If, so it is converted late-bound to Boolean. Tarea is the row
    ''' key: an insert stores it, and an update uses it only in the WHERE clause and never changes
    ''' it.
    ''' </summary>
    Private Shared Sub AltaModificacionTarea(ByVal bAlta As Object, ByVal Tarea As Object, ByVal NombreTarea As Object, ByVal Imagen As Object, ByVal CarpetaPrincipal As Object, ByVal Menu As Object, ByVal CarpetaPrincipal1 As Object, ByVal Menu1 As Object, ByVal BarraHerramientas As Object, ByVal SubMenu As Object, ByVal ShortcutKey As Object, ByVal Tipo As Object, ByVal ToolTip As Object, ByVal NombreCarpetaPrincipal As Object, ByVal VisibleOnline As Object, ByRef sError As String)

        Try
            Dim SQL As String
            If bAlta Then
                ' The 14 listed columns must stay in the same order as the values appended below.
                ' Every value piece ends with a comma except the last, which closes the list with
                ' ")", so adding a column means changing both places.
                SQL = " INSERT INTO Tareas (Tarea,NombreTarea,Imagen,CarpetaPrincipal,Menu,CarpetaPrincipal1,Menu1,BarraHerramientas,SubMenu,ShortcutKey,Tipo,"
                SQL &= " ToolTip,NombreCarpetaPrincipal,VisibleOnline)"
                SQL &= " VALUES("
                If Tarea Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    ' Doubling quotes keeps embedded apostrophes inside the literal, so the text
                    ' it's is written as N'it''s'. The N prefix keeps non-ASCII characters.
                    SQL &= "N'" & Replace(Tarea, "'", "''") & "',"
                End If
                If NombreTarea Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(NombreTarea, "'", "''") & "',"
                End If
                If Imagen Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(Imagen, "'", "''") & "',"
                End If
                If CarpetaPrincipal Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(CarpetaPrincipal, "'", "''") & "',"
                End If
                If Menu Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(Menu, "'", "''") & "',"
                End If
                If CarpetaPrincipal1 Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(CarpetaPrincipal1, "'", "''") & "',"
                End If
                If Menu1 Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(Menu1, "'", "''") & "',"
                End If
                If BarraHerramientas Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(BarraHerramientas, "'", "''") & "',"
                End If
                ' A missing SubMenu is stored as 0 rather than null. Any other value is reduced to
                ' 1 or 0 by its truth value.
                If SubMenu Is System.DBNull.Value Then
                    SQL &= "0,"
                Else
                    SQL &= (IIf(SubMenu, 1, 0) & ",")
                End If
                If ShortcutKey Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    ' Numeric values are appended unquoted, in the text NumeroSQL produces.
                    SQL &= NumeroSQL(ShortcutKey) & ","
                End If
                If Tipo Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= NumeroSQL(Tipo) & ","
                End If
                If ToolTip Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(ToolTip, "'", "''") & "',"
                End If
                If NombreCarpetaPrincipal Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(NombreCarpetaPrincipal, "'", "''") & "',"
                End If
                If VisibleOnline Is System.DBNull.Value Then
                    ' VisibleOnline is the last value, so its piece closes the VALUES list instead
                    ' of adding a comma.
                    SQL &= "0)"
                Else
                    SQL &= (IIf(VisibleOnline, 1, 0) & ")")
                End If
            Else
                ' The update rewrites every non-key column on each call. A DBNull argument clears
                ' that column rather than leaving it unchanged, except SubMenu and VisibleOnline,
                ' which fall back to 0.
                SQL = " UPDATE Tareas SET "
                If NombreTarea Is System.DBNull.Value Then
                    SQL &= "NombreTarea=null,"
                Else
                    SQL &= "NombreTarea=N'" & Replace(NombreTarea, "'", "''") & "',"
                End If
                If Imagen Is System.DBNull.Value Then
                    SQL &= "Imagen=null,"
                Else
                    SQL &= "Imagen=N'" & Replace(Imagen, "'", "''") & "',"
                End If
                If CarpetaPrincipal Is System.DBNull.Value Then
                    SQL &= "CarpetaPrincipal=null,"
                Else
                    SQL &= "CarpetaPrincipal=N'" & Replace(CarpetaPrincipal, "'", "''") & "',"
                End If
                If Menu Is System.DBNull.Value Then
                    SQL &= "Menu=null,"
                Else
                    SQL &= "Menu=N'" & Replace(Menu, "'", "''") & "',"
                End If
                If CarpetaPrincipal1 Is System.DBNull.Value Then
                    SQL &= "CarpetaPrincipal1=null,"
                Else
                    SQL &= "CarpetaPrincipal1=N'" & Replace(CarpetaPrincipal1, "'", "''") & "',"
                End If
                If Menu1 Is System.DBNull.Value Then
                    SQL &= "Menu1=null,"
                Else
                    SQL &= "Menu1=N'" & Replace(Menu1, "'", "''") & "',"
                End If
                If BarraHerramientas Is System.DBNull.Value Then
                    SQL &= "BarraHerramientas=null,"
                Else
                    SQL &= "BarraHerramientas=N'" & Replace(BarraHerramientas, "'", "''") & "',"
                End If
                If SubMenu Is System.DBNull.Value Then
                    SQL &= "SubMenu=0,"
                Else
                    SQL &= "SubMenu=" & IIf(SubMenu, 1, 0) & ","
                End If
                If ShortcutKey Is System.DBNull.Value Then
                    SQL &= "ShortcutKey=null,"
                Else
                    SQL &= "ShortcutKey=" & NumeroSQL(ShortcutKey) & ","
                End If
                If Tipo Is System.DBNull.Value Then
                    SQL &= "Tipo=null,"
                Else
                    SQL &= "Tipo=" & NumeroSQL(Tipo) & ","
                End If
                If ToolTip Is System.DBNull.Value Then
                    SQL &= "ToolTip=null,"
                Else
                    SQL &= "ToolTip=N'" & Replace(ToolTip, "'", "''") & "',"
                End If
                If NombreCarpetaPrincipal Is System.DBNull.Value Then
                    SQL &= "NombreCarpetaPrincipal=null,"
                Else
                    SQL &= "NombreCarpetaPrincipal=N'" & Replace(NombreCarpetaPrincipal, "'", "''") & "',"
                End If
                If VisibleOnline Is System.DBNull.Value Then
                    ' This is the last SET item, so it has no trailing comma, and the WHERE clause
                    ' is appended right after it.
                    SQL &= "VisibleOnline=0"
                Else
                    SQL &= "VisibleOnline=" & IIf(VisibleOnline, 1, 0)
                End If
                ' The key is escaped the same way as the values, so a key containing an apostrophe
                ' still matches its row.
                SQL &= " WHERE Tarea=N'" & Replace(Tarea, "'", "''") & "'"
            End If
            ' Actualizar
            VGSQL.ExecuteSQL(SQL, False, True)

        Catch ex As Exception
            ' Only the message is kept. The statement is not retried, and the caller learns of the
            ' failure only by reading sError.
            sError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as AltaModificacionTarea for the Temporadas table, with Temporada
    ''' as the key. The two date columns are passed to the server as text that CONVERT turns back
    ''' into datetime.
    ''' </summary>
    Private Shared Sub AltaModificacionTemporadas(ByVal bAlta As Object, ByVal Temporada As Object, ByVal Descripcion As Object, ByVal Obsoleta As Object, ByVal FechaInicio As Object, ByVal FechaFin As Object, ByRef sError As String)

        Try
            Dim SQL As String
            If bAlta Then
                SQL = " INSERT INTO Temporadas (Temporada,Descripcion,Obsoleta,FechaInicio,FechaFin)"
                SQL &= " VALUES("
                If Temporada Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(Temporada, "'", "''") & "',"
                End If
                If Descripcion Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    SQL &= "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                ' A missing Obsoleta becomes 0, not null; any other value becomes 1 or 0 by its
                ' truth value.
                If Obsoleta Is System.DBNull.Value Then
                    SQL &= "0,"
                Else
                    SQL &= (IIf(Obsoleta, 1, 0) & ",")
                End If
                If FechaInicio Is System.DBNull.Value Then
                    SQL &= "null,"
                Else
                    ' The value first passes through Replace as text and is then parsed by CDate
                    ' under the current culture. It is re-emitted with the invariant culture in
                    ' day-first order, so day 5 of month 3 is written 05/03. CONVERT style 103
                    ' reads that day-first order no matter what language or date settings the
                    ' server session has.
                    SQL &= "CONVERT(Datetime,'" & CDate(Replace(FechaInicio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If FechaFin Is System.DBNull.Value Then
                    ' FechaFin is the last value, so both of its branches close the VALUES list.
                    SQL &= "null)"
                Else
                    SQL &= "CONVERT(Datetime,'" & CDate(Replace(FechaFin, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
                End If
            Else
                ' Temporada is left out of SET because it only identifies the row in the WHERE
                ' clause below.
                SQL = " UPDATE Temporadas SET "
                If Descripcion Is System.DBNull.Value Then
                    SQL &= "Descripcion=null,"
                Else
                    SQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If Obsoleta Is System.DBNull.Value Then
                    SQL &= "Obsoleta=0,"
                Else
                    SQL &= "Obsoleta=" & IIf(Obsoleta, 1, 0) & ","
                End If
                If FechaInicio Is System.DBNull.Value Then
                    SQL &= "FechaInicio=null,"
                Else
                    ' This uses the same CDate parsing and day-first formatting as the insert
                    ' path, so both paths store a given input the same way.
                    SQL &= "FechaInicio=CONVERT(Datetime,'" & CDate(Replace(FechaInicio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If FechaFin Is System.DBNull.Value Then
                    ' This is the last SET item, with no trailing comma before WHERE.
                    SQL &= "FechaFin=null"
                Else
                    SQL &= "FechaFin=CONVERT(Datetime,'" & CDate(Replace(FechaFin, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
                End If
                ' Only rows whose Temporada equals the escaped key are updated. If none match, the
                ' statement changes nothing, and no error is written to sError here.
                SQL &= " WHERE Temporada=N'" & Replace(Temporada, "'", "''") & "'"
            End If
            ' Actualizar
            VGSQL.ExecuteSQL(SQL, False, True)

        Catch ex As Exception
            ' This has the same reporting contract as the Tareas method: the exception message
            ' goes into sError and nothing is thrown to the caller.
            sError = ex.Message
        End Try
    End Sub

End Class
