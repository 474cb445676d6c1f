' Builds INSERT and UPDATE statements as text for a store-article table and a barcode table, then
' runs each one through VGSQL.ExecuteSQL. Every value is checked against DBNull.Value and written
' as a literal null when it matches. Other text values are wrapped as N'...' with single quotes
' doubled, and numbers go through NumeroSQL. Failures are not thrown to the caller: they come back
' through the ByRef sError string, together with the SQL that was built.
Imports System.Web.Services
Imports CynoRex.Main
Imports CynoRex.Helpers
Imports ICSharpCode.SharpZipLib.Zip
Imports CynoRex.TPV.Net.RqCGAPIService1
Imports CynoRex.TPV.Net.ActualizacionEstadoVenta
Imports CynoRex.TPV.Net.NetComercio
Imports System.Xml.Serialization
Imports System.ServiceProcess
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Alta o modificacion de un articulo en una tienda;
    ''' lo unico que va a esta tabla es el Numero de tienda y el Codigo del articulo
    ''' </summary>
    Private Shared Sub AltaModificacionArticulosTienda(ByVal bAlta As Object, ByVal NumeroDeTienda As Object, ByVal CodigoDeArticulo As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            ' bAlta is an Object that is converted to Boolean here. When it is false, no statement
            ' is built or run, and sError keeps whatever value the caller passed in.
            If bAlta Then
                sSQL = " INSERT INTO ArticulosTienda (NumeroDeTienda,CodigoDeArticulo)"
                sSQL = sSQL & " VALUES("

                ' Only DBNull.Value produces the null literal, which lets database rows be passed
                ' straight through. Any other value goes to the formatted branch.
                If NumeroDeTienda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(NumeroDeTienda) & ","
                End If
                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL = sSQL & "null)"
                Else
                    ' Doubling apostrophes keeps a quote inside the value from ending the literal.
                    ' For example, O'Neil becomes N'O''Neil', and the N prefix marks the literal
                    ' as Unicode.
                    sSQL = sSQL & "N'" & Replace(CodigoDeArticulo, "'", "''") & "')"
                End If

                VGSQL.ExecuteSQL(sSQL, False, True)
            End If

        Catch ex As Exception
            ' The message carries the exact statement text, so the caller can see which SQL
            ' failed.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Alta o modificacion de un codigo de barras
    ''' </summary>
    Public Shared Sub AltaModificacionCodigoBarras(ByVal bAlta As Boolean, ByVal CodigoBarras As Object, ByVal CodigoDeArticulo As Object, ByVal Modelo As Object, ByVal Color As Object, ByVal Talla As Object, ByVal Unidades As Object, ByVal lUnico As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If bAlta Then
                'comprobamos si existe en codigos de barras lUnico
                Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE lUnico=N'" & Replace(lUnico.ToString, "'", "''") & "'", False, True)
                ' A Nothing result is treated the same as an empty table, so lUnico is written in
                ' both cases.
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    sSQL = "INSERT INTO CodigosDeBarras  (CodigoBarras,CodigoDeArticulo,Modelo,Color,Talla,Unidades,lUnico)"
                    ' There is no space between the closing column-list parenthesis and VALUES.
                    ' The resulting ")VALUES(" is still valid SQL.
                    sSQL = sSQL & "VALUES("
                    If CodigoBarras Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(CodigoBarras, "'", "''") & "',"
                    End If
                    If CodigoDeArticulo Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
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
                    If Unidades Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' Unidades is appended without quotes through NumeroSQL, so it stays a
                        ' numeric literal rather than a string.
                        sSQL = sSQL & NumeroSQL(Unidades) & ","
                    End If
                    If lUnico Is DBNull.Value Then
                        sSQL = sSQL & "null)"
                    Else
                        ' lUnico is the last column in this list, so it closes the VALUES
                        ' parenthesis instead of adding a comma.
                        sSQL = sSQL & "N'" & Replace(lUnico.ToString, "'", "''") & "')"
                    End If

                Else
                    ' This branch uses the same six columns as above, minus lUnico. Unidades
                    ' therefore becomes the last value and must close the parenthesis (see the
                    ' Unidades branch below).
                    sSQL = "INSERT INTO CodigosDeBarras  (CodigoBarras,CodigoDeArticulo,Modelo,Color,Talla,Unidades)"
                    sSQL = sSQL & "VALUES("
                    If CodigoBarras Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(CodigoBarras, "'", "''") & "',"
                    End If
                    If CodigoDeArticulo Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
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
                    If Unidades Is DBNull.Value Then
                        sSQL = sSQL & "null)"
                    Else
                        sSQL = sSQL & NumeroSQL(Unidades) & ")"
                    End If
                End If
            Else
                ' The update uses CodigoBarras as its key and rewrites the other five columns on
                ' every call. A DBNull argument clears that column instead of skipping it. lUnico
                ' is never changed.
                sSQL = "UPDATE CodigosDeBarras SET "
                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL = sSQL & "CodigoDeArticulo=null,"
                Else
                    sSQL = sSQL & "CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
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
                If Unidades Is DBNull.Value Then
                    ' Unidades is the last SET item, so it has no trailing comma before the WHERE
                    ' clause.
                    sSQL = sSQL & "Unidades=null"
                Else
                    sSQL = sSQL & "Unidades=" & NumeroSQL(Unidades)
                End If
                ' Every row with this barcode gets the same values. If no row matches, the
                ' statement changes nothing and raises no error.
                sSQL = sSQL & " WHERE CodigoBarras=N'" & Replace(CodigoBarras, "'", "''") & "'"
            End If
            ' All three statement shapes (insert with lUnico, insert without it, update) run
            ' through this single call.
            VGSQL.ExecuteSQL(sSQL, False, True)


        Catch ex As Exception
            ' Any failure, including one from the lUnico lookup, is reported here. In that case
            ' sSQL holds the statement built so far, which may still be empty.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Devuelve el valor numerico con punto decimal para insertarlo en una sentencia SQL
    ''' </summary>

End Class
