' Builds and runs one SQL statement that either inserts a PuntosDesglose row or updates the price
' and date columns of the row matching the given key and flag columns. Arguments arrive as Object,
' and DBNull marks a missing value. Text keys become null or N'...' literals with quotes doubled,
' flags become 1 or 0, numbers pass through NumeroSQL, and dates become CONVERT(Datetime, ...,
' 103) expressions. The finished statement goes to VGSQL.ExecuteSQL, and any exception is reported
' through sError instead of being thrown.
Imports CynoRex.Helpers
Imports System.Net.Sockets
Imports System.Data.SqlServerCe
Imports System.Globalization

Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' sError is written only when an exception occurs, so the caller should clear it beforehand
    ''' and test it afterwards. Every value parameter is Object so that DBNull can be passed through
    ''' unchanged.
    ''' </summary>
    Private Shared Sub AltaModificacionPuntosDesglose(ByVal bAlta As Object, ByVal CodigoPromocion As Object, _
                                          ByVal CodigoProducto As Object, ByVal EsArticulo As Object, _
                                          ByVal EsTemporada As Object, ByVal EsMarca As Object, ByVal EsFabricante As Object, _
                                          ByVal EsSubFamilia As Object, ByVal EsFamilia As Object, _
                                          ByVal PorPrecioTarifa As Object, ByVal PorPrecioPromocion As Object, _
                                          ByVal FechaAlta As Object, ByVal FechaBaja As Object, _
                                          ByRef sError As String)
        ' Declared outside the Try so the Catch can report whatever part of the statement had been
        ' built when the failure happened.
        Dim sSQL As String = ""
        Try
            ' bAlta is converted to Boolean here. True selects the INSERT branch and anything else
            ' selects the UPDATE branch.
            If bAlta Then
                sSQL = " INSERT INTO PuntosDesglose (CodigoPromocion,CodigoProducto,EsArticulo,EsTemporada,EsMarca,EsFabricante,EsSubFamilia,EsFamilia,PorPrecioTarifa,"
                sSQL &= " PorPrecioPromocion,FechaAlta,FechaBaja)"
                sSQL &= " VALUES ("
                If CodigoPromocion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Doubling single quotes keeps the literal closed, so O'Hara becomes
                    ' N'O''Hara'. The N prefix marks the literal as Unicode text.
                    sSQL &= "N'" & Replace(CodigoPromocion, "'", "''") & "',"
                End If
                If CodigoProducto Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CodigoProducto, "'", "''") & "',"
                End If
                If EsArticulo Is DBNull.Value Then
                    ' A missing flag is stored as 0 rather than null, so these six columns never
                    ' receive null from this method.
                    sSQL &= "0,"
                Else
                    ' IIf returns 1 or 0, and that number is concatenated directly into the
                    ' statement text.
                    sSQL &= IIf(EsArticulo, 1, 0) & ","
                End If

                If EsTemporada Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EsTemporada, 1, 0) & ","
                End If

                If EsMarca Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EsMarca, 1, 0) & ","
                End If

                If EsFabricante Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EsFabricante, 1, 0) & ","
                End If

                If EsSubFamilia Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EsSubFamilia, 1, 0) & ","
                End If

                If EsFamilia Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EsFamilia, 1, 0) & ","
                End If

                If PorPrecioTarifa Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' A missing price is written as null, unlike the flags, which default to 0.
                    sSQL &= NumeroSQL(PorPrecioTarifa) & ","
                End If

                If PorPrecioPromocion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(PorPrecioPromocion) & ","
                End If

                If FechaAlta Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' The value is turned into text, converted to Date, and then formatted with
                    ' the invariant culture. The day comes before the month, which matches the
                    ' day-first order that style 103 expects.
                    sSQL &= "CONVERT(Datetime,'" & CType(Replace(FechaAlta, "'", "''"), Date).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaBaja Is DBNull.Value Then
                    ' This is the last column, so the closing parenthesis of the VALUES list is
                    ' appended here instead of a comma.
                    sSQL &= "null)"
                Else
                    sSQL &= "CONVERT(Datetime,'" & CType(Replace(FechaBaja, "'", "''"), Date).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103))"
                End If
            Else
                ' Only the two prices and the two dates change. The promotion, product and flag
                ' columns act as the row key in the WHERE clause.
                sSQL = " UPDATE PuntosDesglose SET "
                If PorPrecioTarifa Is DBNull.Value Then
                    sSQL &= "PorPrecioTarifa=null,"
                Else
                    sSQL &= "PorPrecioTarifa=" & NumeroSQL(PorPrecioTarifa) & ","
                End If

                If PorPrecioPromocion Is DBNull.Value Then
                    sSQL &= "PorPrecioPromocion=null,"
                Else
                    sSQL &= "PorPrecioPromocion=" & NumeroSQL(PorPrecioPromocion) & ","
                End If

                If FechaAlta Is DBNull.Value Then
                    sSQL &= "FechaAlta=null,"
                Else
                    sSQL &= "FechaAlta=CONVERT(Datetime,'" & CType(Replace(FechaAlta, "'", "''"), Date).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaBaja Is DBNull.Value Then
                    ' No trailing comma is written because the WHERE clause follows immediately.
                    sSQL &= "FechaBaja=null"
                Else
                    sSQL &= "FechaBaja=CONVERT(Datetime,'" & CType(Replace(FechaBaja, "'", "''"), Date).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103)"
                End If

                If CodigoPromocion Is DBNull.Value Then
                    ' A null key is matched with IS NULL, because an equality test against null
                    ' never matches any row.
                    sSQL &= " WHERE CodigoPromocion IS NULL"
                Else
                    sSQL &= " WHERE CodigoPromocion=N'" & Replace(CodigoPromocion, "'", "''") & "'"
                End If
                If CodigoProducto Is DBNull.Value Then
                    sSQL &= " AND CodigoProducto IS NULL"
                Else
                    sSQL &= " AND CodigoProducto=N'" & Replace(CodigoProducto, "'", "''") & "'"
                End If
                If EsArticulo Is DBNull.Value Then
                    ' A missing flag is matched as 0, mirroring the insert branch. As a result, a
                    ' row inserted with DBNull flags is found again by an update that passes the
                    ' same arguments.
                    sSQL &= " AND EsArticulo=0"
                Else
                    sSQL &= " AND EsArticulo=" & IIf(EsArticulo, 1, 0)
                End If

                If EsTemporada Is DBNull.Value Then
                    sSQL &= " AND EsTemporada=0"
                Else
                    sSQL &= " AND EsTemporada=" & IIf(EsTemporada, 1, 0)
                End If

                If EsMarca Is DBNull.Value Then
                    sSQL &= " AND EsMarca=0"
                Else
                    sSQL &= " AND EsMarca=" & IIf(EsMarca, 1, 0)
                End If

                If EsFabricante Is DBNull.Value Then
                    sSQL &= " AND EsFabricante=0"
                Else
                    sSQL &= " AND EsFabricante=" & IIf(EsFabricante, 1, 0)
                End If

                If EsSubFamilia Is DBNull.Value Then
                    sSQL &= " AND EsSubFamilia=0"
                Else
                    sSQL &= " AND EsSubFamilia=" & IIf(EsSubFamilia, 1, 0)
                End If

                If EsFamilia Is DBNull.Value Then
                    sSQL &= " AND EsFamilia=0"
                Else
                    sSQL &= " AND EsFamilia=" & IIf(EsFamilia, 1, 0)
                End If
            End If

            ' The statement is built in full before it runs. A conversion error during building,
            ' such as an unparseable date, therefore stops execution and goes straight to the
            ' Catch.
            VGSQL.ExecuteSQL(sSQL, False, True)

        Catch ex As Exception
            ' The caller receives the exception message followed by the statement text, which may
            ' be incomplete if building failed partway.
            sError = ex.Message & "sSQL: " & sSQL
        End Try
    End Sub

End Class
