' Builds one INSERT or UPDATE statement for the PromocionesEscalado table from twenty loosely
' typed column values, then runs it through VGSQL.ExecuteSQL. The statement is written as literal
' text: each value becomes null, a quoted N'…' string, a number from NumeroSQL, a 0/1 flag or a
' CONVERT date expression. An insert adds a full row, and an update rewrites every column of the
' rows whose IdPromo equals the given IdPromo. Errors are not thrown: the message and the
' statement text are returned through sError.
Imports System.Globalization
Imports CynoRex.BusinessLogic.Dal

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Every parameter is typed Object so that raw DataRow cell values, including DBNull.Value, can
    ''' be passed straight in. bAlta chooses insert (True) or update (False). sError is written only
    ''' when an exception occurs, so on success it keeps whatever value the caller passed in.
    ''' </summary>
    Private Shared Sub AltaModificacionPromocionesEscalado(ByVal bAlta As Object, ByVal CodigoPromocion As Object, ByVal Familia As Object, ByVal Subfamilia As Object, ByVal Fabricante As Object, ByVal Marca As Object, ByVal Temporada As Object, ByVal CodigoDeArticulo As Object, ByVal DesdeCantidad As Object, ByVal DesdeImporteVenta As Object, ByVal CodigoDeArticuloRegalo As Object, ByVal CantidadRegalo As Object, ByVal PrecioNeto As Object, ByVal IvaIncluidoEnPrecioNeto As Object, ByVal PorDto As Object, ByVal DtoLinealPrecio As Object, ByVal Tienda As Object, ByVal Modelo As Object, ByVal Id As Object, ByVal FechaAviso As Object, ByVal IdPromo As Object, ByRef sError As String)
        ' Declared outside the Try so the catch handler can append whatever statement text had
        ' been built when the failure happened.
        Dim sSQL As String = ""
        Try
            ' bAlta is an Object, so it is converted to Boolean at run time; a value that cannot
            ' be converted raises an exception that ends up in sError.
            If bAlta Then
                ' The value list below must follow this column order exactly. Each value block
                ' ends with a comma, except the last one, which closes the list with ")".
                sSQL = "INSERT INTO PromocionesEscalado (CodigoPromocion,Familia,Subfamilia,Fabricante,Marca,Temporada,CodigoDeArticulo,DesdeCantidad,"
                sSQL = sSQL & "DesdeImporteVenta,CodigoDeArticuloRegalo,CantidadRegalo,PrecioNeto,IvaIncluidoEnPrecioNeto,PorDto,DtoLinealPrecio,Tienda,"
                sSQL = sSQL & "Modelo,Id,FechaAviso,IdPromo)"
                sSQL = sSQL & " VALUES("
                ' Each column is tested against DBNull.Value only. A Nothing reference is not
                ' caught here and goes on to the formatting branch.
                If CodigoPromocion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Text columns are wrapped in N'…' Unicode literals, and apostrophes are
                    ' doubled so the value stays inside the quotes; for example O'Neil becomes
                    ' N'O''Neil'.
                    sSQL = sSQL & "N'" & Replace(CodigoPromocion, "'", "''") & "',"
                End If
                If Familia Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Familia, "'", "''") & "',"
                End If
                If Subfamilia Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Subfamilia, "'", "''") & "',"
                End If
                If Fabricante Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Fabricante, "'", "''") & "',"
                End If
                If Marca Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Marca, "'", "''") & "',"
                End If
                If Temporada Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Temporada, "'", "''") & "',"
                End If
                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If
                If DesdeCantidad Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Numeric columns are not quoted. The text is whatever NumeroSQL returns for
                    ' the value.
                    sSQL = sSQL & NumeroSQL(DesdeCantidad) & ","
                End If
                If DesdeImporteVenta Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(DesdeImporteVenta) & ","
                End If
                If CodigoDeArticuloRegalo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CodigoDeArticuloRegalo, "'", "''") & "',"
                End If
                If CantidadRegalo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(CantidadRegalo) & ","
                End If
                If PrecioNeto Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(PrecioNeto) & ","
                End If
                ' Unlike the other columns, a missing VAT-included flag is stored as 0 rather than
                ' null, so the column always receives 0 or 1.
                If IvaIncluidoEnPrecioNeto Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' Any value that converts to True gives 1; anything else gives 0.
                    sSQL = sSQL & IIf(IvaIncluidoEnPrecioNeto, 1, 0) & ","
                End If
                If PorDto Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(PorDto) & ","
                End If
                If DtoLinealPrecio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(DtoLinealPrecio) & ","
                End If
                If Tienda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Tienda goes through NumeroSQL like the quantities and amounts, so it is
                    ' written as a number and not as a quoted string.
                    sSQL = sSQL & NumeroSQL(Tienda) & ","
                End If
                If Modelo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If Id Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Id) & ","
                End If
                If FechaAviso Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The value is turned into text, parsed with CDate under the current culture,
                    ' and then reformatted with the invariant culture into day/month/year with a
                    ' 24-hour time. CONVERT style 103 reads day before month, which matches that
                    ' format.
                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaAviso, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If
                If IdPromo Is DBNull.Value Then
                    ' As the last value, it closes the VALUES list with ")" instead of adding a
                    ' comma.
                    sSQL = sSQL & "null)"
                Else
                    sSQL = sSQL & "N'" & Replace(IdPromo, "'", "''") & "')"
                End If
            Else
                ' The update assigns every column, including Id and IdPromo. A DBNull argument
                ' therefore clears the stored value rather than leaving it unchanged.
                sSQL = "UPDATE  PromocionesEscalado SET "
                If CodigoPromocion Is DBNull.Value Then
                    sSQL = sSQL & "CodigoPromocion=null,"
                Else
                    sSQL = sSQL & "CodigoPromocion=N'" & Replace(CodigoPromocion, "'", "''") & "',"
                End If
                If Familia Is DBNull.Value Then
                    sSQL = sSQL & "Familia=null,"
                Else
                    sSQL = sSQL & "Familia=N'" & Replace(Familia, "'", "''") & "',"
                End If
                If Subfamilia Is DBNull.Value Then
                    sSQL = sSQL & "Subfamilia=null,"
                Else
                    sSQL = sSQL & "Subfamilia=N'" & Replace(Subfamilia, "'", "''") & "',"
                End If
                If Fabricante Is DBNull.Value Then
                    sSQL = sSQL & "Fabricante=null,"
                Else
                    sSQL = sSQL & "Fabricante=N'" & Replace(Fabricante, "'", "''") & "',"
                End If
                If Marca Is DBNull.Value Then
                    sSQL = sSQL & "Marca=null,"
                Else
                    sSQL = sSQL & "Marca=N'" & Replace(Marca, "'", "''") & "',"
                End If
                If Temporada Is DBNull.Value Then
                    sSQL = sSQL & "Temporada=null,"
                Else
                    sSQL = sSQL & "Temporada=N'" & Replace(Temporada, "'", "''") & "',"
                End If
                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL = sSQL & "CodigoDeArticulo=null,"
                Else
                    sSQL = sSQL & "CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If
                If DesdeCantidad Is DBNull.Value Then
                    sSQL = sSQL & "DesdeCantidad=null,"
                Else
                    ' Number formatting here matches the insert branch, so both branches store the
                    ' same text for the same input.
                    sSQL = sSQL & "DesdeCantidad=" & NumeroSQL(DesdeCantidad) & ","
                End If

                If DesdeImporteVenta Is DBNull.Value Then
                    sSQL = sSQL & "DesdeImporteVenta=null,"
                Else
                    sSQL = sSQL & "DesdeImporteVenta=" & NumeroSQL(DesdeImporteVenta) & ","
                End If
                If CodigoDeArticuloRegalo Is DBNull.Value Then
                    sSQL = sSQL & "CodigoDeArticuloRegalo=null,"
                Else
                    sSQL = sSQL & "CodigoDeArticuloRegalo=N'" & Replace(CodigoDeArticuloRegalo, "'", "''") & "',"
                End If
                If CantidadRegalo Is DBNull.Value Then
                    sSQL = sSQL & "CantidadRegalo=null,"
                Else
                    sSQL = sSQL & "CantidadRegalo=" & NumeroSQL(CantidadRegalo) & ","
                End If
                If PrecioNeto Is DBNull.Value Then
                    sSQL = sSQL & "PrecioNeto=null,"
                Else
                    sSQL = sSQL & "PrecioNeto=" & NumeroSQL(PrecioNeto) & ","
                End If
                If IvaIncluidoEnPrecioNeto Is DBNull.Value Then
                    ' The same rule as in the insert branch: a missing flag becomes 0, not null.
                    sSQL = sSQL & "IvaIncluidoEnPrecioNeto=0,"
                Else
                    sSQL = sSQL & "IvaIncluidoEnPrecioNeto=" & IIf(IvaIncluidoEnPrecioNeto, 1, 0) & ","
                End If
                If PorDto Is DBNull.Value Then
                    sSQL = sSQL & "PorDto=null,"
                Else
                    sSQL = sSQL & "PorDto=" & NumeroSQL(PorDto) & ","
                End If
                If DtoLinealPrecio Is DBNull.Value Then
                    sSQL = sSQL & "DtoLinealPrecio=null,"
                Else
                    sSQL = sSQL & "DtoLinealPrecio=" & NumeroSQL(DtoLinealPrecio) & ","
                End If
                If Tienda Is DBNull.Value Then
                    sSQL = sSQL & "Tienda=null,"
                Else
                    sSQL = sSQL & "Tienda=" & NumeroSQL(Tienda) & ","
                End If
                If Modelo Is DBNull.Value Then
                    sSQL = sSQL & "Modelo=null,"
                Else
                    sSQL = sSQL & "Modelo=N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If Id Is DBNull.Value Then
                    sSQL = sSQL & "Id=null,"
                Else
                    sSQL = sSQL & "Id=" & NumeroSQL(Id) & ","
                End If
                If FechaAviso Is DBNull.Value Then
                    sSQL = sSQL & "FechaAviso=null,"
                Else
                    ' Same date conversion as the insert branch: CDate parsing, then
                    ' day/month/year text read back by CONVERT style 103.
                    sSQL = sSQL & "FechaAviso=CONVERT(Datetime,'" & CDate(Replace(FechaAviso, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If
                If IdPromo Is DBNull.Value Then
                    ' The last SET item has no trailing comma, because the WHERE clause follows
                    ' directly.
                    sSQL = sSQL & "IdPromo=null"
                Else
                    sSQL = sSQL & "IdPromo=N'" & Replace(IdPromo, "'", "''") & "'"
                End If
                ' IdPromo is used both as the row key and as a column being set, so it is
                ' rewritten with its own value. This call cannot change a row's IdPromo, and it
                ' updates every row that shares that IdPromo. Concatenating with "" turns the
                ' value into text before the apostrophes are doubled.
                sSQL = sSQL & " WHERE IdPromo=N'" & Replace(IdPromo & "", "'", "''") & "'"
            End If
            ' Both branches reach this call with one complete statement. Nothing runs against the
            ' database until this point.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The statement text is appended to the message so the caller can see exactly what was
            ' sent when the call failed.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub


End Class
