' Writes rate types and per-article rates to the database, inserting a new row or updating an
' existing one depending on a flag passed by the caller. Each routine builds one SQL statement as
' text, turns DBNull arguments into SQL null (or 0 for flag columns), and runs it through
' VGSQL.ExecuteSQL. Neither routine throws: any failure is caught and its message is written to
' the ByRef sError argument, so callers must check that string afterwards. sError is only assigned
' on failure, so a caller that reuses the variable should clear it before each call.
Imports System.IO.Path
Imports System.Globalization
Imports <xmlns:ns="urn:schemas-microsoft-com:office:spreadsheet">


Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Builds an INSERT or UPDATE for TiposDeTarifa from loosely typed values, such as row fields
    ''' that may hold DBNull. A true bAlta inserts all ten columns. Otherwise, every column except
    ''' Tarifa is overwritten for the row whose Tarifa matches, so Tarifa acts as the key and cannot
    ''' be changed here. If the UPDATE matches no row, it changes nothing and SQL Server itself
    ''' reports no error.
    ''' </summary>
    Private Shared Sub AltaModificacionTiposTarifa(ByVal bAlta As Object, ByVal Tarifa As Object, ByVal Comentario As Object, ByVal Divisa As Object, ByVal FechaInicio As Object, ByVal FechaFin As Object, ByVal EsEspecial As Object, ByVal IvaIncluido As Object, ByVal AplicarPromocion As Object, ByVal TarifaBase As Object, ByVal Neto As Object, ByRef sError As String)
        Try
            ' sSQL is declared inside the Try, so the Catch cannot see it and the error text for
            ' this routine carries no statement.
            Dim sSQL As String
            If bAlta Then
                sSQL = "INSERT INTO TiposDeTarifa (Tarifa,Comentario,Divisa,FechaInicio,FechaFin,EsEspecial,IvaIncluido,AplicarPromocion,TarifaBase,Neto)"
                ' The values below must stay in the same order as the column list above. Each
                ' fragment ends with a comma except the last, which closes the parenthesis.
                sSQL = sSQL & "VALUES("
                If Tarifa Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Text values are written as N'...' Unicode literals, with each single quote
                    ' doubled so it stays inside the literal; for example, O'Neil becomes
                    ' N'O''Neil'.
                    sSQL = sSQL & "N'" & Replace(Tarifa, "'", "''") & "',"
                End If
                If Comentario Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Comentario, "'", "''") & "',"
                End If
                If Divisa Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If FechaInicio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The value is parsed with CDate using the current culture, then reformatted
                    ' day-first as dd/MM/yyyy HH:mm:ss. CONVERT style 103 tells SQL Server to read
                    ' it as day/month/year, so the stored date does not depend on the server's
                    ' language settings. A value CDate cannot parse raises an exception, which
                    ' ends up in sError.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(FechaInicio, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaFin Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(FechaFin, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If EsEspecial Is DBNull.Value Then
                    ' A DBNull flag is stored as 0 rather than null, so these bit columns never
                    ' receive null from this routine.
                    sSQL = sSQL & "0,"
                Else
                    ' IIf converts the value to Boolean, so True, a nonzero number or the text
                    ' "True" all produce 1.
                    sSQL = sSQL & IIf(EsEspecial, 1, 0) & ","
                End If
                If IvaIncluido Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(IvaIncluido, 1, 0) & ","
                End If
                If AplicarPromocion Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(AplicarPromocion, 1, 0) & ","
                End If
                If TarifaBase Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TarifaBase, "'", "''") & "',"
                End If
                If Neto Is DBNull.Value Then
                    sSQL = sSQL & "0)"
                Else
                    ' Neto is the last value, so its fragment closes the VALUES list instead of
                    ' adding a comma.
                    sSQL = sSQL & IIf(Neto, 1, 0) & ")"
                End If
            Else
                sSQL = "UPDATE TiposDeTarifa SET "
                If Comentario Is DBNull.Value Then
                    sSQL = sSQL & "Comentario=null,"
                Else
                    sSQL = sSQL & "Comentario=N'" & Replace(Comentario, "'", "''") & "',"
                End If
                If Divisa Is DBNull.Value Then
                    sSQL = sSQL & "Divisa=null,"
                Else
                    sSQL = sSQL & "Divisa=N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If FechaInicio Is DBNull.Value Then
                    sSQL = sSQL & "FechaInicio=null,"
                Else
                    sSQL = sSQL & "FechaInicio=CONVERT(Datetime,'" & Format(CDate(Replace(FechaInicio, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaFin Is DBNull.Value Then
                    sSQL = sSQL & "FechaFin=null,"
                Else
                    sSQL = sSQL & "FechaFin=CONVERT(Datetime,'" & Format(CDate(Replace(FechaFin, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If EsEspecial Is DBNull.Value Then
                    sSQL = sSQL & "EsEspecial=0,"
                Else
                    sSQL = sSQL & "EsEspecial=" & IIf(EsEspecial, 1, 0) & ","
                End If
                If IvaIncluido Is DBNull.Value Then
                    sSQL = sSQL & "IvaIncluido=0,"
                Else
                    sSQL = sSQL & "IvaIncluido=" & IIf(IvaIncluido, 1, 0) & ","
                End If
                If AplicarPromocion Is DBNull.Value Then
                    sSQL = sSQL & "AplicarPromocion=0,"
                Else
                    sSQL = sSQL & "AplicarPromocion=" & IIf(AplicarPromocion, 1, 0) & ","
                End If
                If TarifaBase Is DBNull.Value Then
                    sSQL = sSQL & "TarifaBase=null,"
                Else
                    sSQL = sSQL & "TarifaBase=N'" & Replace(TarifaBase, "'", "''") & "',"
                End If
                If Neto Is DBNull.Value Then
                    ' Neto is the last SET assignment, so it has no trailing comma before the
                    ' WHERE clause.
                    sSQL = sSQL & "Neto=0"
                Else
                    sSQL = sSQL & "Neto=" & IIf(Neto, 1, 0)
                End If
                ' Appending an empty string turns Tarifa into text before its quotes are doubled.
                ' This WHERE clause decides which row the UPDATE touches.
                sSQL = sSQL & " WHERE Tarifa=N'" & Replace(Tarifa & "", "'", "''") & "'"
            End If
            ' Only runs once the whole statement has been built; any exception here or during
            ' building goes to the Catch.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The exception is not rethrown, so the only sign of failure is the message left in
            ' sError.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Builds an INSERT or UPDATE for Tarifas, the per-article price rows of a rate, using the same
    ''' DBNull-to-null pattern as the rate-type routine. Here every column, including flags such as
    ''' Redondeo, becomes null when DBNull. The pair Tarifa plus CodigoDeArticulo identifies the row
    ''' to update, and the UPDATE rewrites every other column with the values given.
    ''' </summary>
    Private Shared Sub AltaModificacionTarifas(ByVal bAlta As Object, ByVal Tarifa As Object, ByVal CodigoDeArticulo As Object, ByVal Precio As Object, ByVal Modelo As Object, ByVal Color As Object, ByVal Talla As Object, ByVal Margen As Object, ByVal Redondeo As Object, ByVal PorDescuento As Object, ByVal FechaUltimaModificacionPrecio As Object, ByVal FechaAviso As Object, ByVal PrecioAnterior As Object, ByVal Precio2 As Object, ByVal FechaActivacionPrecio2 As Object, ByRef sError As String)
        ' sSQL is declared outside the Try so the Catch can append the partially or fully built
        ' statement to the error message.
        Dim sSQL As String = ""
        Try
            If bAlta Then
                ' The fourteen listed columns must match, one for one and in order, the values
                ' appended below.
                sSQL = " INSERT INTO Tarifas (Tarifa,CodigoDeArticulo,Precio,Modelo,Color,Talla,Margen,Redondeo,PorDescuento,FechaUltimaModificacionPrecio,"
                sSQL = sSQL & " FechaAviso,PrecioAnterior,Precio2,FechaActivacionPrecio2)"
                sSQL = sSQL & " VALUES("
                If Tarifa Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Tarifa, "'", "''") & "',"
                End If
                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If
                If Precio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Numeric values are passed through NumeroSQL and written unquoted, unlike
                    ' text values, which are quoted and have their single quotes doubled.
                    sSQL = sSQL & NumeroSQL(Precio) & ","
                End If
                If Modelo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If Color Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Color, "'", "''") & "',"
                End If
                If Talla Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Talla, "'", "''") & "',"
                End If
                If Margen Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Margen) & ","
                End If
                If Redondeo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Redondeo) & ","
                End If
                If PorDescuento Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(PorDescuento) & ","
                End If
                If FechaUltimaModificacionPrecio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The same day-first format with CONVERT style 103 used for rate-type dates,
                    ' so every date column here is read as day/month/year whatever the server's
                    ' language.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(FechaUltimaModificacionPrecio, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaAviso Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(FechaAviso, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If PrecioAnterior Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(PrecioAnterior) & ","
                End If
                If Precio2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Precio2) & ","
                End If
                If FechaActivacionPrecio2 Is DBNull.Value Then
                    ' The last value closes the VALUES list. Adding a column after it means moving
                    ' the closing parenthesis to the new last value.
                    sSQL = sSQL & "null)"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(FechaActivacionPrecio2, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103))"
                End If
            Else
                ' Tarifa and CodigoDeArticulo are left out of SET because they select the row in
                ' the WHERE clause.
                sSQL = " UPDATE Tarifas SET "
                If Precio Is DBNull.Value Then
                    sSQL = sSQL & "Precio=null,"
                Else
                    sSQL = sSQL & "Precio=" & NumeroSQL(Precio) & ","
                End If
                If Modelo Is DBNull.Value Then
                    sSQL = sSQL & "Modelo=null,"
                Else
                    sSQL = sSQL & "Modelo=N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If Color Is DBNull.Value Then
                    sSQL = sSQL & "Color=null,"
                Else
                    sSQL = sSQL & "Color=N'" & Replace(Color, "'", "''") & "',"
                End If
                If Talla Is DBNull.Value Then
                    sSQL = sSQL & "Talla=null,"
                Else
                    sSQL = sSQL & "Talla=N'" & Replace(Talla, "'", "''") & "',"
                End If
                If Margen Is DBNull.Value Then
                    sSQL = sSQL & "Margen=null,"
                Else
                    sSQL = sSQL & "Margen=" & NumeroSQL(Margen) & ","
                End If
                If Redondeo Is DBNull.Value Then
                    sSQL = sSQL & "Redondeo=null,"
                Else
                    sSQL = sSQL & "Redondeo=" & NumeroSQL(Redondeo) & ","
                End If
                If PorDescuento Is DBNull.Value Then
                    sSQL = sSQL & "PorDescuento=null,"
                Else
                    sSQL = sSQL & "PorDescuento=" & NumeroSQL(PorDescuento) & ","
                End If
                If FechaUltimaModificacionPrecio Is DBNull.Value Then
                    sSQL = sSQL & "FechaUltimaModificacionPrecio=null,"
                Else
                    sSQL = sSQL & "FechaUltimaModificacionPrecio=CONVERT(Datetime,'" & Format(CDate(Replace(FechaUltimaModificacionPrecio, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaAviso Is DBNull.Value Then
                    sSQL = sSQL & "FechaAviso=null,"
                Else
                    sSQL = sSQL & "FechaAviso=CONVERT(Datetime,'" & Format(CDate(Replace(FechaAviso, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If PrecioAnterior Is DBNull.Value Then
                    sSQL = sSQL & "PrecioAnterior=null,"
                Else
                    sSQL = sSQL & "PrecioAnterior=" & NumeroSQL(PrecioAnterior) & ","
                End If
                If Precio2 Is DBNull.Value Then
                    sSQL = sSQL & "Precio2=null,"
                Else
                    sSQL = sSQL & "Precio2=" & NumeroSQL(Precio2) & ","
                End If
                If FechaActivacionPrecio2 Is DBNull.Value Then
                    ' No trailing comma, because this is the final SET assignment before the WHERE
                    ' clause.
                    sSQL = sSQL & "FechaActivacionPrecio2=null"
                Else
                    sSQL = sSQL & "FechaActivacionPrecio2=CONVERT(Datetime,'" & Format(CDate(Replace(FechaActivacionPrecio2, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103)"
                End If
                ' Tarifa is coerced to text with an empty-string append, but CodigoDeArticulo is
                ' passed straight to Replace. When the two together match no row, nothing is
                ' updated and no error is raised by SQL Server.
                sSQL = sSQL & " WHERE Tarifa=N'" & Replace(Tarifa & "", "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The message includes the SQL text built so far, which shows how far building got,
            ' such as a date that failed CDate partway through.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub


End Class
