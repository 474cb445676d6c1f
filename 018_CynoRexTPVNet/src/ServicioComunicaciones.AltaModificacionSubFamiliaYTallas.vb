' Builds and runs SQL INSERT or UPDATE statements against the Subfamilias, Tallas, TallasDesglose,
' TiposDeDocumento, TiposDeCliente and TiposDeDesglose tables from loosely typed column values.
' Each method takes Object arguments in which DBNull.Value marks a missing value, plus a flag that
' picks insert or update. Text is embedded as N'...' literals with single quotes doubled, flags as
' 1 or 0, dates through CONVERT style 103, and only the subfamily image travels as a query
' parameter. Every statement is run by VGSQL.ExecuteSQL, and any exception is caught and reported
' through the ByRef sError string instead of being thrown.
Option Strict Off
Option Explicit On

Imports CynoRex.Helpers
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class ServicioComunicaciones

#Region " metodos privados TPVs "

#Region " sincronizacion "

    Private Shared Sub AltaModificacionSubFamilia(ByVal bAlta As Object, ByVal Familia As Object, ByVal SubFamilia As Object, ByVal Descripcion As Object, ByVal EnInternet As Object, ByVal FechaAlta As Object, ByVal FechaBaja As Object, ByVal ProveedorHabitual As Object, ByVal Imagen As Object, ByRef sError As String)
        Dim sSQL As String = ""
        ' Set whenever the statement text contains @Imagen, so the execution step knows whether to
        ' bind the parameter.
        Dim bParametroImagen As Boolean = False
        Dim oParamImagen As Object
        Try
            If bAlta Then
                ' This check decides the column list. An empty string is treated like DBNull, so
                ' "" never reaches the Familia column.
                If Familia IsNot DBNull.Value AndAlso Familia <> "" Then
                    sSQL = "INSERT INTO Subfamilias (Familia,Subfamilia,Descripcion,EnInternet,FechaAlta,FechaBaja,ProveedorHabitual,Imagen)"
                    sSQL &= " VALUES ("
                    If Familia Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        ' Doubling quotes keeps the literal closed, so a value such as it's
                        ' becomes N'it''s'. The N prefix makes SQL Server read it as Unicode text.
                        sSQL &= "N'" & Replace(Familia, "'", "''") & "',"
                    End If
                Else
                    sSQL = "INSERT INTO Subfamilias (Subfamilia,Descripcion,EnInternet,FechaAlta,FechaBaja,ProveedorHabitual,Imagen)"
                    sSQL &= " VALUES ("
                End If
                If SubFamilia Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(SubFamilia, "'", "''") & "',"
                End If
                If Descripcion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If EnInternet Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    ' IIf converts the late-bound value to Boolean, so True becomes 1 and False
                    ' becomes 0. A missing value on the line above is also stored as 0, never as
                    ' null.
                    sSQL &= IIf(EnInternet, 1, 0) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' CDate parses the incoming value, and the invariant-culture format writes
                    ' day/month/year with a 24-hour time. CONVERT style 103 reads that same
                    ' day-first layout, so the date does not depend on the server's language
                    ' settings.
                    sSQL &= "CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If FechaBaja Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ProveedorHabitual Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' CLng rounds the value to a whole number before it is inserted, so "12.6" is
                    ' written as 13.
                    sSQL &= CLng(ProveedorHabitual) & ","
                End If
                If Imagen Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "@Imagen)"
                    bParametroImagen = True
                End If
            Else
                ' The update never changes Familia or Subfamilia; those two values only build the
                ' WHERE clause further down.
                sSQL = "UPDATE Subfamilias SET "
                If Descripcion Is DBNull.Value Then
                    sSQL &= "Descripcion=null,"
                Else
                    sSQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If EnInternet Is DBNull.Value Then
                    sSQL &= "EnInternet=0,"
                Else
                    sSQL &= "EnInternet=" & IIf(EnInternet, 1, 0) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL &= "FechaAlta=null,"
                Else
                    sSQL &= "FechaAlta=CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If FechaBaja Is DBNull.Value Then
                    sSQL &= "FechaBaja=null,"
                Else
                    sSQL &= "FechaBaja=CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ProveedorHabitual Is DBNull.Value Then
                    sSQL &= "ProveedorHabitual=null,"
                Else
                    sSQL &= "ProveedorHabitual=" & CLng(ProveedorHabitual) & ","
                End If
                If Imagen Is DBNull.Value Then
                    sSQL &= "Imagen=null"
                Else
                    sSQL &= "Imagen=@Imagen"
                    bParametroImagen = True
                End If
                ' Without a family, the row is matched by Subfamilia alone, so every row with that
                ' subfamily code is updated whatever its family. SubFamilia must not be DBNull
                ' here, because Replace needs it as a string; if it is DBNull, the conversion
                ' error ends up in sError.
                If Familia Is DBNull.Value OrElse Familia = "" Then
                    sSQL &= " WHERE Subfamilia=N'" & Replace(SubFamilia, "'", "''") & "'"
                Else
                    sSQL &= " WHERE Familia=N'" & Replace(Familia, "'", "''") & "' AND Subfamilia=N'" & Replace(SubFamilia, "'", "''") & "'"
                End If
            End If
            ' Aplicacion.blnSQLCompac picks the provider-specific parameter class, SqlClient or
            ' SqlServerCe. Both are typed as SqlDbType.Image so the bytes in Imagen are bound as
            ' binary.
            If bParametroImagen Then
                If Not Aplicacion.blnSQLCompac Then
                    oParamImagen = New System.Data.SqlClient.SqlParameter("@Imagen", System.Data.SqlDbType.Image)
                Else
                    oParamImagen = New SqlCeParameter("@Imagen", System.Data.SqlDbType.Image)
                End If
                oParamImagen.Value = Imagen
                VGSQL.ExecuteSQL(sSQL, oParamImagen)
            Else
                VGSQL.ExecuteSQL(sSQL)
            End If
        Catch ex As Exception
            ' The statement text is appended so the caller can see exactly what failed. On success
            ' sError is left as it was, so a caller that reuses the variable has to clear it
            ' first.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Only the insert path does anything. When bAlta is False, the method returns without running
    ''' any statement, and there is no update branch for sizes.
    ''' </summary>
    Private Shared Sub AltaModificacionTallas(ByVal bAlta As Object, ByVal sTalla As Object, ByRef sError As String)
        Try
            Dim sSQL As String
            If bAlta Then
                sSQL = "INSERT INTO Tallas (Talla) VALUES ("
                If sTalla Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(sTalla, "'", "''") & "')"
                End If
                VGSQL.ExecuteSQL(sSQL)
            End If
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Like the size method, this only inserts, and a False bAlta makes it do nothing. IdMatriz and
    ''' Talla are written as text literals, while Orden is written as a number.
    ''' </summary>
    Private Shared Sub AltaModificacionTallasDesglose(ByVal bAlta As Object, ByVal IdMatriz As Object, ByVal Talla As Object, ByVal Orden As Object, ByRef sError As String)
        Try
            Dim sSQL As String
            If bAlta Then
                sSQL = "INSERT INTO TallasDesglose (IdMatriz,Talla,Orden) VALUES ("
                If IdMatriz Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(IdMatriz, "'", "''") & "',"
                End If
                If Talla Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Talla, "'", "''") & "',"
                End If
                If Orden Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    ' CDec combined with invariant formatting always writes a dot as the decimal
                    ' separator, so 2,5 parsed under a comma culture is sent as 2.5.
                    sSQL &= CDec(Orden).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                End If
                VGSQL.ExecuteSQL(sSQL)
            End If
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' On insert, DBNull flags become 0. On update, the same DBNull flags become null, so a missing
    ''' flag stores different values depending on the path taken.
    ''' </summary>
    Private Shared Sub AltaModificacionTipoDeDocumento(ByVal bAlta As Object, ByVal TipoDeDocumento As Object, ByVal Nombre As Object, ByVal Remesable As Object, ByVal ConFirma As Object, ByVal EliminarAlPago As Object, ByVal EnlaceContableAlPago As Object, ByVal AgruparSegunVencimientoAlPago As Object, ByVal ApuntePorDocumento As Object, ByRef sError As String)
        Try
            Dim sSQL As String
            If bAlta Then
                ' The column order in this list must match the order in which the VALUES parts are
                ' appended below.
                sSQL = "INSERT INTO TiposDeDocumento (TipoDeDocumento,Nombre,Remesable,ConFirma,EliminarAlPago,EnlaceContableAlPago,AgruparSegunVencimientoAlPago,ApuntePorDocumento) "
                sSQL &= " VALUES ("
                If TipoDeDocumento Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoDeDocumento, "'", "''") & "',"
                End If
                If Nombre Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If Remesable Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Remesable, 1, 0) & ","
                End If
                If ConFirma Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(ConFirma, 1, 0) & ","
                End If
                If EliminarAlPago Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EliminarAlPago, 1, 0) & ","
                End If
                If EnlaceContableAlPago Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EnlaceContableAlPago, 1, 0) & ","
                End If
                If AgruparSegunVencimientoAlPago Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(AgruparSegunVencimientoAlPago, 1, 0) & ","
                End If
                If ApuntePorDocumento Is DBNull.Value Then
                    sSQL &= "0)"
                Else
                    sSQL &= IIf(ApuntePorDocumento, 1, 0) & ")"
                End If
            Else
                ' TipoDeDocumento itself is never changed and is used only as the key in the WHERE
                ' clause.
                sSQL = "UPDATE TiposDeDocumento SET "
                If Nombre Is DBNull.Value Then
                    sSQL &= "Nombre=null,"
                Else
                    sSQL &= "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If Remesable Is DBNull.Value Then
                    sSQL &= "Remesable=null,"
                Else
                    sSQL &= "Remesable=" & IIf(Remesable, 1, 0) & ","
                End If
                If ConFirma Is DBNull.Value Then
                    sSQL &= "ConFirma=null,"
                Else
                    sSQL &= "ConFirma=" & IIf(ConFirma, 1, 0) & ","
                End If
                If EliminarAlPago Is DBNull.Value Then
                    sSQL &= "EliminarAlPago=null,"
                Else
                    sSQL &= "EliminarAlPago=" & IIf(EliminarAlPago, 1, 0) & ","
                End If
                If EnlaceContableAlPago Is DBNull.Value Then
                    sSQL &= "EnlaceContableAlPago=null,"
                Else
                    sSQL &= "EnlaceContableAlPago=" & IIf(EnlaceContableAlPago, 1, 0) & ","
                End If
                If AgruparSegunVencimientoAlPago Is DBNull.Value Then
                    sSQL &= "AgruparSegunVencimientoAlPago=null,"
                Else
                    sSQL &= "AgruparSegunVencimientoAlPago=" & IIf(AgruparSegunVencimientoAlPago, 1, 0) & ","
                End If
                If ApuntePorDocumento Is DBNull.Value Then
                    sSQL &= "ApuntePorDocumento=null"
                Else
                    sSQL &= "ApuntePorDocumento=" & IIf(ApuntePorDocumento, 1, 0)
                End If
                ' A DBNull key cannot be converted to a string for Replace, so the update fails
                ' and the message goes to sError.
                sSQL &= " WHERE TipoDeDocumento=N'" & Replace(TipoDeDocumento, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' All four values are written as Unicode text literals, Tarifa and CuentaContableVentas
    ''' included, so the statement does no numeric conversion. sSQL is declared outside Try so the
    ''' catch block can report the statement text.
    ''' </summary>
    Private Shared Sub AltaModificacionTipoDeCliente(ByVal bAlta As Object, ByVal TipoDeCliente As Object, ByVal Descripcion As Object, ByVal CuentaContableVentas As Object, ByVal Tarifa As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If bAlta Then
                sSQL = "INSERT INTO TiposDeCliente (TipoDeCliente,Descripcion,CuentaContableVentas,Tarifa) "
                sSQL &= " VALUES ("
                If TipoDeCliente Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoDeCliente, "'", "''") & "',"
                End If
                If Descripcion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If CuentaContableVentas Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If
                If Tarifa Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(Tarifa, "'", "''") & "')"
                End If
            Else
                ' Only Descripcion, CuentaContableVentas and Tarifa are updated; TipoDeCliente
                ' identifies the row.
                sSQL = "UPDATE TiposDeCliente SET "
                If Descripcion Is DBNull.Value Then
                    sSQL &= "Descripcion=null,"
                Else
                    sSQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If CuentaContableVentas Is DBNull.Value Then
                    sSQL &= "CuentaContableVentas=null,"
                Else
                    sSQL &= "CuentaContableVentas=N'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If
                If Tarifa Is DBNull.Value Then
                    sSQL &= "Tarifa=null"
                Else
                    sSQL &= "Tarifa=N'" & Replace(Tarifa, "'", "''") & "'"
                End If

                sSQL &= " WHERE TipoDeCliente=N'" & Replace(TipoDeCliente, "'", "''") & "'"

            End If
            VGSQL.ExecuteSQL(sSQL)
        Catch ex As Exception
            ' As with subfamilies, the failing statement is appended to the message. The other
            ' methods in this file report only the exception message.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Matriz works as the row key. The insert sets it, and the update uses it only in the WHERE
    ''' clause, while Observaciones and Definicion are overwritten, with DBNull becoming null.
    ''' </summary>
    Private Shared Sub AltaModificacionTiposDesglose(ByVal bAlta As Object, ByVal Matriz As Object, ByVal Observaciones As Object, ByVal Definicion As Object, ByRef sError As String)
        Try
            Dim sSQL As String
            If bAlta Then
                sSQL = "INSERT INTO TiposDeDesglose (Matriz,Observaciones,Definicion) VALUES ("
                If Matriz Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Matriz, "'", "''") & "',"
                End If
                If Observaciones Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If Definicion Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(Definicion, "'", "''") & "')"
                End If
            Else
                sSQL = "UPDATE TiposDeDesglose SET "
                If Observaciones Is DBNull.Value Then
                    sSQL &= "Observaciones=null,"
                Else
                    sSQL &= "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If Definicion Is DBNull.Value Then
                    sSQL &= "Definicion=null"
                Else
                    sSQL &= "Definicion=N'" & Replace(Definicion, "'", "''") & "'"
                End If
                sSQL &= " WHERE Matriz=N'" & Replace(Matriz, "'", "''") & "'"
            End If
            ' Both the insert and update paths reach this single execution call. Any failure,
            ' including a conversion error while the statement is being built, is caught below and
            ' stored in sError.
            VGSQL.ExecuteSQL(sSQL)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

#End Region

#End Region

End Class
