' Builds and runs INSERT or UPDATE statements for two tables, ProcesosEspeciales and
' ConceptosCuentasAlternativas, from loosely typed Object arguments. Each shared routine reads its
' bAlta flag to choose between insert and update. It then turns every argument into a SQL literal
' by string concatenation and hands the finished text to VGSQL.ExecuteSQL. DBNull.Value marks a
' missing value: text columns become SQL null, while the Parametros flags fall back to 0. Neither
' routine returns a result; failures are caught and reported only through the ByRef sError string,
' which is left untouched on success, so callers should pass it in empty and test it afterwards.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Globalization
Imports CynoRex.TPV.Net.Common

#End Region

Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' Writes one ProcesosEspeciales row. With bAlta true it inserts all 25 columns. Otherwise it
    ''' updates every column except IdProceso, which only selects the row, so IdProceso cannot be
    ''' changed through this routine. Every argument is an Object so that DBNull.Value can be passed
    ''' for any of them.
    ''' </summary>
    Private Shared Sub AltaModificacionProcesosEspeciales(ByVal bAlta As Object, ByVal IdProceso As Object, ByVal Descripcion As Object, ByVal Procedimiento1 As Object, ByVal Procedimiento2 As Object, ByVal Procedimiento3 As Object, ByVal Procedimiento4 As Object, ByVal Procedimiento5 As Object, ByVal Mensaje1 As Object, ByVal Mensaje2 As Object, ByVal Mensaje3 As Object, ByVal Mensaje4 As Object, ByVal Mensaje5 As Object, ByVal Parametros1 As Object, ByVal Parametros2 As Object, ByVal Parametros3 As Object, ByVal Parametros4 As Object, ByVal Parametros5 As Object, ByVal Accion As Object, ByVal Link As Object, ByVal Nivel As Object, ByVal DefProcedimiento1 As Object, ByVal DefProcedimiento2 As Object, ByVal DefProcedimiento3 As Object, ByVal DefProcedimiento4 As Object, ByVal DefProcedimiento5 As Object, ByRef sError As String)
        Try
            Dim sSQL As String
            ' bAlta is an Object, so it is converted to Boolean at run time. A value that cannot
            ' be converted, such as a non-numeric string, raises an exception that ends up in
            ' sError before any SQL runs.
            If bAlta Then
                sSQL = " INSERT INTO ProcesosEspeciales (IdProceso,Descripcion,Procedimiento1,Procedimiento2,Procedimiento3,Procedimiento4,Procedimiento5,"
                sSQL &= "Mensaje1,Mensaje2,Mensaje3,Mensaje4,Mensaje5,Parametros1,Parametros2,Parametros3,Parametros4,Parametros5,Accion,Link,Nivel,"
                sSQL &= "DefProcedimiento1,DefProcedimiento2,DefProcedimiento3,DefProcedimiento4,DefProcedimiento5) VALUES ("
                ' The VALUES list is appended in exactly the column order named above, each item
                ' ending in a comma. Adding or moving a column means editing the column list and
                ' this sequence in step, or values land in the wrong columns.
                If IdProceso Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Text values are written as N'...' Unicode literals with every single quote
                    ' doubled, so a value of O'Brien becomes N'O''Brien',. Replace converts the
                    ' Object argument to String implicitly.
                    sSQL &= "N'" & Replace(IdProceso, "'", "''") & "',"
                End If
                If Descripcion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If Procedimiento1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Procedimiento1, "'", "''") & "',"
                End If
                If Procedimiento2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Procedimiento2, "'", "''") & "',"
                End If
                If Procedimiento3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Procedimiento3, "'", "''") & "',"
                End If
                If Procedimiento4 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Procedimiento4, "'", "''") & "',"
                End If
                If Procedimiento5 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Procedimiento5, "'", "''") & "',"
                End If
                ' Mensaje1 to Mensaje5 follow the same null-or-quoted-text rule as the
                ' Procedimiento columns. Each If/Else pair emits exactly one value, which keeps
                ' the value count equal to the 25 column names.
                If Mensaje1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Mensaje1, "'", "''") & "',"
                End If
                If Mensaje2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Mensaje2, "'", "''") & "',"
                End If
                If Mensaje3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Mensaje3, "'", "''") & "',"
                End If
                If Mensaje4 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Mensaje4, "'", "''") & "',"
                End If
                If Mensaje5 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Mensaje5, "'", "''") & "',"
                End If
                ' The five Parametros columns are treated as flags. Unlike the text columns, a
                ' DBNull argument stores 0 rather than null, so these columns never receive null
                ' from this routine.
                If Parametros1 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    ' IIf converts the argument to Boolean and yields 1 or 0, which & turns into
                    ' text. True or any non-zero number gives "1,", while False or 0 gives "0,". A
                    ' string that is not a Boolean or a number raises an exception.
                    sSQL &= IIf(Parametros1, 1, 0) & ","
                End If
                If Parametros2 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Parametros2, 1, 0) & ","
                End If
                If Parametros3 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Parametros3, 1, 0) & ","
                End If
                If Parametros4 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Parametros4, 1, 0) & ","
                End If
                If Parametros5 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Parametros5, 1, 0) & ","
                End If
                If Accion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Accion, "'", "''") & "',"
                End If
                If Link Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Link, "'", "''") & "',"
                End If
                If Nivel Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Nivel, "'", "''") & "',"
                End If
                If DefProcedimiento1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(DefProcedimiento1, "'", "''") & "',"
                End If
                If DefProcedimiento2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(DefProcedimiento2, "'", "''") & "',"
                End If
                If DefProcedimiento3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(DefProcedimiento3, "'", "''") & "',"
                End If
                If DefProcedimiento4 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(DefProcedimiento4, "'", "''") & "',"
                End If
                If DefProcedimiento5 Is DBNull.Value Then
                    ' DefProcedimiento5 is the last value, so both branches close the VALUES list
                    ' with ) instead of a trailing comma.
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(DefProcedimiento5, "'", "''") & "')"
                End If

            Else
                ' The update sets the same 24 non-key columns with the same null and 0 rules as
                ' the insert. A caller must therefore supply every field: an argument passed as
                ' DBNull clears the stored value rather than keeping it.
                sSQL = " UPDATE ProcesosEspeciales SET "
                If Descripcion Is DBNull.Value Then
                    sSQL &= "Descripcion=null,"
                Else
                    sSQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If Procedimiento1 Is DBNull.Value Then
                    sSQL &= "Procedimiento1=null,"
                Else
                    sSQL &= "Procedimiento1=N'" & Replace(Procedimiento1, "'", "''") & "',"
                End If
                If Procedimiento2 Is DBNull.Value Then
                    sSQL &= "Procedimiento2=null,"
                Else
                    sSQL &= "Procedimiento2=N'" & Replace(Procedimiento2, "'", "''") & "',"
                End If
                If Procedimiento3 Is DBNull.Value Then
                    sSQL &= "Procedimiento3=null,"
                Else
                    sSQL &= "Procedimiento3=N'" & Replace(Procedimiento3, "'", "''") & "',"
                End If
                If Procedimiento4 Is DBNull.Value Then
                    sSQL &= "Procedimiento4=null,"
                Else
                    sSQL &= "Procedimiento4=N'" & Replace(Procedimiento4, "'", "''") & "',"
                End If
                If Procedimiento5 Is DBNull.Value Then
                    sSQL &= "Procedimiento5=null,"
                Else
                    sSQL &= "Procedimiento5=N'" & Replace(Procedimiento5, "'", "''") & "',"
                End If
                If Mensaje1 Is DBNull.Value Then
                    sSQL &= "Mensaje1=null,"
                Else
                    sSQL &= "Mensaje1=N'" & Replace(Mensaje1, "'", "''") & "',"
                End If
                If Mensaje2 Is DBNull.Value Then
                    sSQL &= "Mensaje2=null,"
                Else
                    sSQL &= "Mensaje2=N'" & Replace(Mensaje2, "'", "''") & "',"
                End If
                If Mensaje3 Is DBNull.Value Then
                    sSQL &= "Mensaje3=null,"
                Else
                    sSQL &= "Mensaje3=N'" & Replace(Mensaje3, "'", "''") & "',"
                End If
                If Mensaje4 Is DBNull.Value Then
                    sSQL &= "Mensaje4=null,"
                Else
                    sSQL &= "Mensaje4=N'" & Replace(Mensaje4, "'", "''") & "',"
                End If
                If Mensaje5 Is DBNull.Value Then
                    sSQL &= "Mensaje5=null,"
                Else
                    sSQL &= "Mensaje5=N'" & Replace(Mensaje5, "'", "''") & "',"
                End If
                ' As in the insert, a DBNull flag is written as 0, so an update with a missing
                ' flag resets that flag to 0.
                If Parametros1 Is DBNull.Value Then
                    sSQL &= "Parametros1=0,"
                Else
                    sSQL &= "Parametros1=" & IIf(Parametros1, 1, 0) & ","
                End If
                If Parametros2 Is DBNull.Value Then
                    sSQL &= "Parametros2=0,"
                Else
                    sSQL &= "Parametros2=" & IIf(Parametros2, 1, 0) & ","
                End If
                If Parametros3 Is DBNull.Value Then
                    sSQL &= "Parametros3=0,"
                Else
                    sSQL &= "Parametros3=" & IIf(Parametros3, 1, 0) & ","
                End If
                If Parametros4 Is DBNull.Value Then
                    sSQL &= "Parametros4=0,"
                Else
                    sSQL &= "Parametros4=" & IIf(Parametros4, 1, 0) & ","
                End If
                If Parametros5 Is DBNull.Value Then
                    sSQL &= "Parametros5=0,"
                Else
                    sSQL &= "Parametros5=" & IIf(Parametros5, 1, 0) & ","
                End If
                If Accion Is DBNull.Value Then
                    sSQL &= "Accion=null,"
                Else
                    sSQL &= "Accion=N'" & Replace(Accion, "'", "''") & "',"
                End If
                If Link Is DBNull.Value Then
                    sSQL &= "Link=null,"
                Else
                    sSQL &= "Link=N'" & Replace(Link, "'", "''") & "',"
                End If
                If Nivel Is DBNull.Value Then
                    sSQL &= "Nivel=null,"
                Else
                    sSQL &= "Nivel=N'" & Replace(Nivel, "'", "''") & "',"
                End If
                If DefProcedimiento1 Is DBNull.Value Then
                    sSQL &= "DefProcedimiento1=null,"
                Else
                    sSQL &= "DefProcedimiento1=N'" & Replace(DefProcedimiento1, "'", "''") & "',"
                End If
                If DefProcedimiento2 Is DBNull.Value Then
                    sSQL &= "DefProcedimiento2=null,"
                Else
                    sSQL &= "DefProcedimiento2=N'" & Replace(DefProcedimiento2, "'", "''") & "',"
                End If
                If DefProcedimiento3 Is DBNull.Value Then
                    sSQL &= "DefProcedimiento3=null,"
                Else
                    sSQL &= "DefProcedimiento3=N'" & Replace(DefProcedimiento3, "'", "''") & "',"
                End If
                If DefProcedimiento4 Is DBNull.Value Then
                    sSQL &= "DefProcedimiento4=null,"
                Else
                    sSQL &= "DefProcedimiento4=N'" & Replace(DefProcedimiento4, "'", "''") & "',"
                End If
                If DefProcedimiento5 Is DBNull.Value Then
                    ' Last SET item, so no trailing comma, because the WHERE clause follows
                    ' directly.
                    sSQL &= "DefProcedimiento5=null"
                Else
                    sSQL &= "DefProcedimiento5=N'" & Replace(DefProcedimiento5, "'", "''") & "'"
                End If
                ' IdProceso is used only to pick the row. CStr converts the Object explicitly; a
                ' DBNull IdProceso cannot be converted, so the resulting exception is caught below
                ' and the update does not run.
                sSQL &= " WHERE IdProceso=N'" & Replace(CStr(IdProceso), "'", "''") & "'"
            End If

            ' The finished statement goes to VGSQL.ExecuteSQL with the same two Boolean arguments
            ' for both insert and update.
            VGSQL.ExecuteSQL(sSQL, False, True)

        Catch ex As Exception
            ' Any failure, whether in conversion or in the database, is reported only as the
            ' exception message, and no exception reaches the caller. Unlike the routine below,
            ' the SQL text is not included.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Writes one ConceptosCuentasAlternativas row in the same style. The insert fills all six
    ''' columns. The update rewrites CuentaDebe, CuentaHaber, FormaDePago and Valor for the row
    ''' picked by IdConcepto together with CodigoDeAlmacen; those two act as the key and are never
    ''' changed here.
    ''' </summary>
    Private Shared Sub AltaModificacionConceptosCuentasAlternativa(ByVal bAlta As Object, ByVal CodigoDeAlmacen As Object, ByVal IdConcepto As Object, ByVal CuentaDebe As Object, ByVal CuentaHaber As Object, ByVal FormaDePago As Object, ByVal Valor As Object, ByRef sError As String)
        ' Declared before Try and initialised to an empty string so that the Catch block can
        ' append whatever statement text was built up to the point of failure.
        Dim sSQL As String = ""
        Try
            If bAlta Then
                sSQL = " INSERT INTO ConceptosCuentasAlternativas (CodigoDeAlmacen,IdConcepto,CuentaDebe,CuentaHaber,FormaDePago,Valor)"
                sSQL &= " VALUES("
                If CodigoDeAlmacen Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' CodigoDeAlmacen is the only value written through LiteralNumerico and
                    ' without quotes. Every other value, Valor included, is a quoted N'...' text
                    ' literal.
                    sSQL &= LiteralNumerico(CodigoDeAlmacen) & ","
                End If
                If IdConcepto Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(IdConcepto, "'", "''") & "',"
                End If
                If CuentaDebe Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CuentaDebe, "'", "''") & "',"
                End If
                If CuentaHaber Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CuentaHaber, "'", "''") & "',"
                End If
                If FormaDePago Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                If Valor Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    ' Valor closes the VALUES list with ), matching the six names in the column
                    ' list.
                    sSQL &= "N'" & Replace(Valor, "'", "''") & "')"
                End If
            Else
                ' As with ProcesosEspeciales, a DBNull argument clears the column on update
                ' instead of leaving it unchanged.
                sSQL = " UPDATE ConceptosCuentasAlternativas SET "
                If CuentaDebe Is DBNull.Value Then
                    sSQL &= "CuentaDebe=null,"
                Else
                    sSQL &= "CuentaDebe=N'" & Replace(CuentaDebe, "'", "''") & "',"
                End If
                If CuentaHaber Is DBNull.Value Then
                    sSQL &= "CuentaHaber=null,"
                Else
                    sSQL &= "CuentaHaber=N'" & Replace(CuentaHaber, "'", "''") & "',"
                End If
                If FormaDePago Is DBNull.Value Then
                    sSQL &= "FormaDePago=null,"
                Else
                    sSQL &= "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                If Valor Is DBNull.Value Then
                    sSQL &= "Valor=null"
                Else
                    sSQL &= "Valor=N'" & Replace(Valor, "'", "''") & "'"
                End If
                ' The WHERE clause joins both key parts with AND, so a row is matched only when
                ' IdConcepto and CodigoDeAlmacen both agree. Quotes in IdConcepto are doubled just
                ' as in the SET values.
                sSQL &= " WHERE IdConcepto='" & Replace(IdConcepto, "'", "''") & "' AND CodigoDeAlmacen=" & LiteralNumerico(CodigoDeAlmacen)
            End If
            ' The same ExecuteSQL call and arguments serve both branches.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The message is followed by the statement text. If the database rejects an insert,
            ' sError holds the message, then " sSQL: ", then the complete statement. If conversion
            ' fails midway, only the part built so far is shown, and if bAlta itself cannot be
            ' converted, nothing is appended after " sSQL: ".
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub


End Class
