' Four shared routines each write one row of a lookup or settings table (towns, user permissions,
' group permissions, company parameters) by building a single INSERT or UPDATE statement as text
' and passing it to VGSQL.ExecuteSQL. The bAlta argument chooses the statement: insert a full row,
' or update the non-key columns of the row matched by its two key columns. Every value arrives as
' Object. DBNull becomes SQL null for text columns and 0 for flag columns. Failures are caught and
' reported through the ByRef sError string rather than thrown.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports PelnoVex.PelnoVex
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Web.Services

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Towns are keyed by Pais plus CodigoPostal, so an update can only change NombreDeLaPoblacion.
    ''' sError is assigned only in the Catch, so whatever it held before the call stays there when
    ''' the statement runs without error.
    ''' </summary>
    Private Shared Sub AltaModificacionPoblacion(ByVal bAlta As Object, ByVal Pais As Object, ByVal CodigoPostal As Object, ByVal NombreDeLaPoblacion As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            ' bAlta is an Object, so it is converted to Boolean at run time here; True builds an
            ' INSERT and anything converting to False builds an UPDATE.
            If bAlta Then
                sSQL = " INSERT INTO Poblaciones (Pais,CodigoPostal,NombreDeLaPoblacion)"
                sSQL = sSQL & " VALUES ("
                ' Each fragment ends with a comma except the last, which closes the VALUES list,
                ' so the fragments must stay in the same order as the column list above.
                If Pais Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Doubling single quotes keeps the text inside the N'...' literal; for example
                    ' D'x is emitted as N'D''x'. The N prefix marks the literal as Unicode.
                    sSQL = sSQL & "N'" & Replace(Pais, "'", "''") & "',"
                End If
                If CodigoPostal Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                If NombreDeLaPoblacion Is System.DBNull.Value Then
                    sSQL = sSQL & "null)"
                Else
                    sSQL = sSQL & "N'" & Replace(NombreDeLaPoblacion, "'", "''") & "')"
                End If
            Else
                ' The key columns are used only in the WHERE clause and are never part of the SET
                ' list, so an update cannot move a row to a different key.
                sSQL = " UPDATE Poblaciones SET "
                If NombreDeLaPoblacion Is System.DBNull.Value Then
                    sSQL = sSQL & "NombreDeLaPoblacion=null"
                Else
                    sSQL = sSQL & "NombreDeLaPoblacion=N'" & Replace(NombreDeLaPoblacion, "'", "''") & "'"
                End If
                sSQL = sSQL & " WHERE Pais=N'" & Replace(Pais, "'", "''") & "' AND CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "'"
            End If
            ' Reached only once the whole statement text is built, so the Catch below also covers
            ' exceptions raised while the text is being assembled.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The failing statement is appended to the message so the caller sees exactly what was
            ' sent.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Permission rows are keyed by Codigo plus Tarea and carry three flags. Flags are written as 1
    ''' or 0, and a DBNull flag is stored as 0 rather than null.
    ''' </summary>
    Private Shared Sub AltaModificacionPermisosUsuarios(ByVal bAlta As Object, ByVal Codigo As Object, ByVal Tarea As Object, ByVal ControlTotal As Object, ByVal Lectura As Object, ByVal Escritura As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If bAlta Then
                sSQL = " INSERT INTO PermisosUsuarios (Codigo,Tarea,ControlTotal,Lectura,Escritura)"
                sSQL = sSQL & " VALUES ("
                If Codigo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Codigo, "'", "''") & "',"
                End If
                If Tarea Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Tarea, "'", "''") & "',"
                End If
                If ControlTotal Is System.DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' IIf converts the Object flag to Boolean, so True gives 1 and False gives 0;
                    ' the parentheses make the comma join the number before it is added to sSQL.
                    sSQL = sSQL & (IIf(ControlTotal, 1, 0) & ",")
                End If
                If Lectura Is System.DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & (IIf(Lectura, 1, 0) & ",")
                End If
                If Escritura Is System.DBNull.Value Then
                    sSQL = sSQL & "0)"
                Else
                    sSQL = sSQL & (IIf(Escritura, 1, 0) & ")")
                End If
            Else
                ' All three flags are always rewritten. For example, ControlTotal=True,
                ' Lectura=DBNull and Escritura=False produce
                ' "ControlTotal=1,Lectura=0,Escritura=0".
                sSQL = " UPDATE PermisosUsuarios SET "
                If ControlTotal Is System.DBNull.Value Then
                    sSQL = sSQL & "ControlTotal=0,"
                Else
                    sSQL = sSQL & ("ControlTotal=" & IIf(ControlTotal, 1, 0) & ",")
                End If
                If Lectura Is System.DBNull.Value Then
                    sSQL = sSQL & "Lectura=0,"
                Else
                    sSQL = sSQL & ("Lectura=" & IIf(Lectura, 1, 0) & ",")
                End If
                If Escritura Is System.DBNull.Value Then
                    sSQL = sSQL & "Escritura=0"
                Else
                    sSQL = sSQL & ("Escritura=" & IIf(Escritura, 1, 0))
                End If
                ' The row is matched on both Codigo and Tarea. If no row matches, the UPDATE
                ' changes nothing, and this routine does not check for that case.
                sSQL = sSQL & " WHERE Codigo=N'" & Replace(Codigo, "'", "''") & "' AND Tarea=N'" & Replace(Tarea, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Has the same layout and rules as AltaModificacionPermisosUsuarios but targets
    ''' PermisosGrupos, so the two routines have to be changed together if the permission columns
    ''' change.
    ''' </summary>
    Private Shared Sub AltaModificacionPermisosGrupos(ByVal bAlta As Object, ByVal Codigo As Object, ByVal Tarea As Object, ByVal ControlTotal As Object, ByVal Lectura As Object, ByVal Escritura As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If bAlta Then
                sSQL = " INSERT INTO PermisosGrupos (Codigo,Tarea,ControlTotal,Lectura,Escritura)"
                sSQL = sSQL & " VALUES ("
                If Codigo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Codigo, "'", "''") & "',"
                End If
                If Tarea Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Tarea, "'", "''") & "',"
                End If
                ' A missing flag is written as 0 on insert as well as on update, so a new row
                ' never stores null in these columns.
                If ControlTotal Is System.DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & (IIf(ControlTotal, 1, 0) & ",")
                End If
                If Lectura Is System.DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & (IIf(Lectura, 1, 0) & ",")
                End If
                If Escritura Is System.DBNull.Value Then
                    sSQL = sSQL & "0)"
                Else
                    sSQL = sSQL & (IIf(Escritura, 1, 0) & ")")
                End If
            Else
                sSQL = " UPDATE PermisosGrupos SET "
                If ControlTotal Is System.DBNull.Value Then
                    sSQL = sSQL & "ControlTotal=0,"
                Else
                    sSQL = sSQL & ("ControlTotal=" & IIf(ControlTotal, 1, 0) & ",")
                End If
                If Lectura Is System.DBNull.Value Then
                    sSQL = sSQL & "Lectura=0,"
                Else
                    sSQL = sSQL & ("Lectura=" & IIf(Lectura, 1, 0) & ",")
                End If
                If Escritura Is System.DBNull.Value Then
                    sSQL = sSQL & "Escritura=0"
                Else
                    sSQL = sSQL & ("Escritura=" & IIf(Escritura, 1, 0))
                End If
                sSQL = sSQL & " WHERE Codigo=N'" & Replace(Codigo, "'", "''") & "' AND Tarea=N'" & Replace(Tarea, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Parameters are keyed by Seccion plus Clave. Valor and Nota are text that may be null, and
    ''' Alternativo and Oculto are flags that default to 0 when DBNull.
    ''' </summary>
    Private Shared Sub AltaModificacionEmpresaParametros(ByVal bAlta As Object, ByVal Seccion As Object, ByVal Clave As Object, ByVal Valor As Object, ByVal Alternativo As Object, ByVal Oculto As Object, ByVal Nota As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If bAlta Then
                sSQL = " INSERT INTO EmpresaParametros (Seccion,Clave,Valor,Alternativo,Oculto,Nota)"
                sSQL = sSQL & " VALUES ("
                If Seccion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Seccion, "'", "''") & "',"
                End If
                If Clave Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Clave, "'", "''") & "',"
                End If
                If Valor Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Valor, "'", "''") & "',"
                End If
                ' The two flag columns sit between Valor and Nota in the column list, so the comma
                ' after Valor and the comma after Oculto must both stay for the six values to line
                ' up.
                If Alternativo Is System.DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & (IIf(Alternativo, 1, 0) & ",")
                End If
                If Oculto Is System.DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & (IIf(Oculto, 1, 0) & ",")
                End If
                If Nota Is System.DBNull.Value Then
                    sSQL = sSQL & "null)"
                Else
                    sSQL = sSQL & "N'" & Replace(Nota, "'", "''") & "')"
                End If
            Else
                ' An update rewrites Valor, both flags and Nota together, so a caller that wants
                ' to keep the current Nota must pass it back rather than DBNull, which would clear
                ' it.
                sSQL = " UPDATE EmpresaParametros SET "
                If Valor Is System.DBNull.Value Then
                    sSQL = sSQL & "Valor=null,"
                Else
                    sSQL = sSQL & "Valor=N'" & Replace(Valor, "'", "''") & "',"
                End If
                If Alternativo Is System.DBNull.Value Then
                    sSQL = sSQL & "Alternativo=0,"
                Else
                    sSQL = sSQL & ("Alternativo=" & IIf(Alternativo, 1, 0) & ",")
                End If
                If Oculto Is System.DBNull.Value Then
                    sSQL = sSQL & "Oculto=0,"
                Else
                    sSQL = sSQL & ("Oculto=" & IIf(Oculto, 1, 0) & ",")
                End If
                If Nota Is System.DBNull.Value Then
                    sSQL = sSQL & "Nota=null"
                Else
                    sSQL = sSQL & "Nota=N'" & Replace(Nota, "'", "''") & "'"
                End If
                ' Seccion and Clave go only into the WHERE clause, which identifies the parameter
                ' being changed.
                sSQL = sSQL & " WHERE Seccion=N'" & Replace(Seccion, "'", "''") & "' AND Clave=N'" & Replace(Clave, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' This message labels the statement " SQL: ", while the other three routines use "
            ' sSQL: ", so any code that parses sError has to handle both labels.
            sError = ex.Message & " SQL: " & sSQL
        End Try
    End Sub

End Class
