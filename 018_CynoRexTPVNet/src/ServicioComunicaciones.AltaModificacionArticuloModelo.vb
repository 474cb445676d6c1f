' Writes one article model row into the ArticulosModelo table, either as a new row or as a full
' overwrite of the row whose CodigoDeArticulo matches. AltaModificacionArticuloModelo turns each
' argument into SQL text according to its kind: strings become quoted Unicode literals, numbers
' pass through ValorNumericoSQL, dates are wrapped in CONVERT with style 103, flags become 1 or 0,
' and the three images become named parameters. Three local flags carry which images were present
' from the text-building phase to the execution phase. There they choose between a parameterised
' command on a connection opened just for this call and a plain-text call through
' VGSQL.ExecuteSQL. Failures do not propagate to the caller: the message and the SQL built so far
' are written into the ByRef sError.
Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Inserts the ArticulosModelo row when bAlta is true, otherwise overwrites the row whose
    ''' CodigoDeArticulo matches. The update is a full overwrite, not a merge: every column except
    ''' the key is assigned. A DBNull argument therefore clears the stored value, including images,
    ''' and a DBNull flag resets it to 0. Only DBNull.Value counts as empty. Nothing is not caught
    ''' by the Is DBNull.Value tests. sError is only assigned when something throws, so a caller
    ''' that reuses the variable must clear it before the call.
    ''' </summary>
    Public Shared Sub AltaModificacionArticuloModelo(ByVal bAlta As Object, ByVal CodigoDeArticulo As Object, ByVal Descripcion As Object, ByVal Familia As Object, ByVal Subfamilia As Object, ByVal Fabricante As Object, ByVal Marca As Object, ByVal Temporada As Object, ByVal IdMatriz As Object, ByVal Modelo As Object, ByVal Color As Object, ByVal Talla As Object, ByVal PrecioCosteReal As Object, ByVal PrecioCosteMedio As Object, ByVal PrecioCosteStandard As Object, ByVal TipoIva As Object, ByVal StockMinimo As Object, ByVal UnidadDeMedida As Object, ByVal TratarStock As Object, ByVal ProveedorHabitual As Object, ByVal CantidadPteServir As Object, ByVal CantidadPteRecibir As Object, Peso As Object, FechaAlta As Object, FechaBaja As Object, CantidadPorCaja As Object, Ubicacion As Object, CodigoBarras_ean13 As Object, CodigoArticuloDelProveedor As Object, DescripcionTecnica As Object, DescripcionAbreviada As Object, Imagen As Object, Imagen1 As Object, Imagen2 As Object, OcultarEnVentas As Object, CantidadBaseDeFabricacion As Object, FechaCalculoDelCoste As Object, CosteCalculado As Object, ControlParlotserie As Object, Garantia As Object, CantidadPorPalet As Object, NoEtiqueta As Object, Obsoleto As Object, OcultarEnCompras As Object, EnInternet As Object, Margen As Object, TipoMargen As Object, Redondeo As Object, EnEscaparate As Object, Novedad As Object, TipoEtiqueta As Object, Descatalogado As Object, FechaDescatalogado As Object, TipoReparto As Object, CodigoReparto As Object, FechaUltimaModificacionImagen1 As Object, FechaUltimaModificacionImagen2 As Object, FechaUltimaModificacionImagen3 As Object, DevolucionACentral As Object, OcultarEnTPV As Object, TipoIvaTienda As Object, TipoTienda As Object, FechaNovedad As Object, CantidadPorCajaDistribucion As Object, CantidadPorCajaCompras As Object, TratamientoPeso As Object, ArticulosExtendidoFecha1 As Object, ArticulosExtendidoFecha2 As Object, ArticulosExtendidoFecha3 As Object, ArticulosExtendidoObservaciones1 As Object, ArticulosExtendidoObservaciones2 As Object, ArticulosExtendidoObservaciones3 As Object, ArticulosExtendidoNombre1 As Object, ArticulosExtendidoNombre2 As Object, ArticulosExtendidoNombre3 As Object, ArticulosExtendidoNombreEx1 As Object, ArticulosExtendidoNombreEx2 As Object, ArticulosExtendidoNumerador1 As Object, ArticulosExtendidoNumerador2 As Object, ArticulosExtendidoNumerador3 As Object, ArticulosExtendidoAcumulado1 As Object, ArticulosExtendidoAcumulado2 As Object, ArticulosExtendidoAcumulado3 As Object, ArticulosExtendidoBooleano1 As Object, ArticulosExtendidoBooleano2 As Object, ArticulosExtendidoBooleano3 As Object, IdOfertaProveedorHabitual As Object, CodigoBarras_ean13_Secundario As Object, AlmacenReposicion As Object, CantidadMinimaCompras As Object, ArticulosExtendidoHtml1 As Object, ArticulosExtendidoHtml2 As Object, ArticulosExtendidoHtml3 As Object, ArticulosExtendidoHtml4 As Object, ArticulosExtendidoHtml5 As Object, ArticulosExtendidoHtml6 As Object, ArticulosExtendidoHtml7 As Object, ArticulosExtendidoHtml8 As Object, ArticulosExtendidoHtml9 As Object, ArticulosExtendidoHtml10 As Object, ArticulosExtendidoHtml11 As Object, ArticulosExtendidoHtml12 As Object, ArticulosExtendidoHtml13 As Object, ArticulosExtendidoHtml14 As Object, ArticulosExtendidoHtml15 As Object, ArticulosExtendidoHtml16 As Object, ArticulosExtendidoHtml17 As Object, ArticulosExtendidoHtml18 As Object, CantidadMinimaComprasTiendas As Object, ByRef sError As String)
        ' Starts empty so that an error reported before any SQL is built shows an empty statement.
        Dim sSQL As String = ""
        ' These three flags record which images are present. They decide both which parameters are
        ' bound and which execution path is used.
        Dim bBinario As Boolean = False
        ' bBinario1 goes with the Imagen1 argument and the @Imagen1 placeholder, bBinario2 with
        ' Imagen2 and @Imagen2, and plain bBinario with Imagen; these pairings must stay matched
        ' in both the text-building code and the parameter-binding code further down.
        Dim bBinario1 As Boolean = False
        Dim bBinario2 As Boolean = False
        ' The Try covers the choice of statement, every value conversion and the plain-text
        ' execution. When a conversion fails while the text is still being built, nothing has been
        ' sent to the database yet, and the call ends with the message and the partial sSQL in
        ' sError.
        Try
            ' bAlta is an Object, so If converts it to Boolean at run time. True, a nonzero number
            ' or the text "True" select the INSERT, and False, 0, "False" or Nothing select the
            ' UPDATE. A DBNull, or text that is neither a Boolean word nor a number, cannot
            ' convert and throws at once, so sError then reports an empty statement.
            If bAlta Then
                ' Columns are named explicitly, so the statement does not depend on the physical
                ' column order of ArticulosModelo; what matters is that this list and the VALUES
                ' list below match position for position.
                sSQL = " INSERT INTO ArticulosModelo "
                ' The name chunks are joined with no separator, so every chunk but the last must
                ' end with a comma and none may start with one; a missing comma would merge two
                ' column names into one unknown name.
                sSQL = sSQL & " (CodigoDeArticulo,Descripcion,Familia,Subfamilia,Fabricante,Marca,Temporada,IdMatriz,Modelo,Color,Talla,"
                sSQL = sSQL & "PrecioCosteReal,PrecioCosteMedio,PrecioCosteStandard,TipoIva,StockMinimo,UnidadDeMedida,TratarStock,ProveedorHabitual,CantidadPteServir,"
                sSQL = sSQL & "CantidadPteRecibir,Peso,FechaAlta,FechaBaja,CantidadPorCaja,Ubicacion,CodigoBarras_ean13,CodigoArticuloDelProveedor,"
                sSQL = sSQL & "DescripcionTecnica,DescripcionAbreviada,Imagen,Imagen1,Imagen2,OcultarEnVentas,CantidadBaseDeFabricacion,FechaCalculoDelCoste,CosteCalculado,"
                sSQL = sSQL & "ControlParlotserie,Garantia,CantidadPorPalet,NoEtiqueta,Obsoleto,OcultarEnCompras,EnInternet,Margen,TipoMargen,Redondeo,EnEscaparate,"
                sSQL = sSQL & "Novedad,TipoEtiqueta,Descatalogado,FechaDescatalogado,TipoReparto,CodigoReparto,"
                sSQL = sSQL & "FechaUltimaModificacionImagen1,FechaUltimaModificacionImagen2,FechaUltimaModificacionImagen3,DevolucionACentral,OcultarEnTPV,TipoIvaTienda,"
                sSQL = sSQL & "TipoTienda,FechaNovedad,CantidadPorCajaDistribucion,CantidadPorCajaCompras,TratamientoPeso,ArticulosExtendidoFecha1,ArticulosExtendidoFecha2,"
                sSQL = sSQL & "ArticulosExtendidoFecha3,ArticulosExtendidoObservaciones1,ArticulosExtendidoObservaciones2,ArticulosExtendidoObservaciones3,"
                sSQL = sSQL & "ArticulosExtendidoNombre1,ArticulosExtendidoNombre2,ArticulosExtendidoNombre3,ArticulosExtendidoNombreEx1,ArticulosExtendidoNombreEx2,"
                sSQL = sSQL & "ArticulosExtendidoNumerador1,ArticulosExtendidoNumerador2,ArticulosExtendidoNumerador3,ArticulosExtendidoAcumulado1,"
                sSQL = sSQL & "ArticulosExtendidoAcumulado2,ArticulosExtendidoAcumulado3,ArticulosExtendidoBooleano1,ArticulosExtendidoBooleano2,ArticulosExtendidoBooleano3,"
                sSQL = sSQL & "IdOfertaProveedorHabitual,CodigoBarras_ean13_Secundario,AlmacenReposicion,CantidadMinimaCompras,ArticulosExtendidoHtml1,"
                sSQL = sSQL & "ArticulosExtendidoHtml2,ArticulosExtendidoHtml3,ArticulosExtendidoHtml4,ArticulosExtendidoHtml5,ArticulosExtendidoHtml6,"
                sSQL = sSQL & "ArticulosExtendidoHtml7,ArticulosExtendidoHtml8,ArticulosExtendidoHtml9,ArticulosExtendidoHtml10,ArticulosExtendidoHtml11,"
                sSQL = sSQL & "ArticulosExtendidoHtml12,ArticulosExtendidoHtml13,ArticulosExtendidoHtml14,ArticulosExtendidoHtml15,ArticulosExtendidoHtml16,"
                ' The list ends with a parenthesis, and the next append starts with VALUES without
                ' a space; SQL accepts ")VALUES(" because the parenthesis already separates the
                ' two tokens.
                sSQL = sSQL & "ArticulosExtendidoHtml17,ArticulosExtendidoHtml18,CantidadMinimaComprasTiendas)"
                ' The VALUES list must stay in the same order as the column list above: 108
                ' columns, 108 values. Every branch below appends exactly one item followed by a
                ' comma, except the last branch, which closes the parenthesis. Adding, removing or
                ' reordering a field means changing both lists together.
                sSQL = sSQL & "VALUES("

                ' On insert the key itself may be written as null. The UPDATE branch instead puts
                ' CodigoDeArticulo into its WHERE clause with no DBNull test, where CStr of DBNull
                ' throws and the outer Catch reports it.
                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Doubling every single quote keeps the value inside its N'...' literal;
                    ' O'Neil, for example, is written as N'O''Neil'. The N prefix makes the server
                    ' treat the literal as Unicode.
                    sSQL = sSQL & "N'" & Replace(CStr(CodigoDeArticulo), "'", "''") & "',"
                End If
                ' Most text columns follow this two-way pattern: DBNull gives the bare word null,
                ' and anything else goes through CStr and quote doubling inside N'...'. For
                ' example, a Descripcion of Caja 'XL' appends N'Caja ''XL''', to the list.
                If Descripcion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' CStr formats a non-string argument with the current culture, so a number
                    ' passed for a text column is stored the way that culture writes it, for
                    ' example with a decimal comma. Text columns do not go through
                    ' ValorNumericoSQL, so nothing converts that comma.
                    sSQL = sSQL & "N'" & Replace(CStr(Descripcion), "'", "''") & "',"
                End If

                If Familia Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Familia), "'", "''") & "',"
                End If

                If Subfamilia Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Subfamilia), "'", "''") & "',"
                End If

                If Fabricante Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Fabricante), "'", "''") & "',"
                End If

                If Marca Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Marca), "'", "''") & "',"
                End If


                ' Temporada, like Familia, Subfamilia, Fabricante and Marca above, is written as
                ' given: an empty string is stored as N'' and not as null, because only DBNull is
                ' tested for these columns.
                If Temporada Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Temporada), "'", "''") & "',"
                End If

                ' An empty string is treated like DBNull and stored as null. OrElse stops the test
                ' at DBNull, so the comparison with "" only runs on a real value. The same rule
                ' applies to TipoReparto and CodigoReparto.
                If IdMatriz Is DBNull.Value OrElse IdMatriz = "" Then
                    sSQL = sSQL & "null,"
                Else
                    ' Only IdMatriz, TipoReparto and CodigoReparto turn an empty string into null.
                    ' In every other text column an empty string is written as N''.
                    sSQL = sSQL & "N'" & Replace(CStr(IdMatriz), "'", "''") & "',"
                End If

                If Modelo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Modelo), "'", "''") & "',"
                End If

                If Color Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Color), "'", "''") & "',"
                End If

                ' Talla, Color and Modelo are independent text columns. Nothing here ties them to
                ' IdMatriz, so any mix of present and null values is written exactly as received.
                If Talla Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Talla), "'", "''") & "',"
                End If


                ' Numbers go through ValorNumericoSQL so that the decimal separator is always "."
                ' and the column list cannot be broken by a comma inside a value.
                If PrecioCosteReal Is DBNull.Value Then
                    ' A DBNull price becomes SQL null, not 0; in this method only the flag columns
                    ' put 0 in place of DBNull.
                    sSQL = sSQL & "null,"
                Else
                    ' For example, a PrecioCosteReal of 12.5 held as a Double comes back from
                    ' ValorNumericoSQL as 12.5 under any culture, and it is appended unquoted as
                    ' 12.5,.
                    sSQL = sSQL & ValorNumericoSQL(PrecioCosteReal) & ","
                End If

                If PrecioCosteMedio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(PrecioCosteMedio) & ","
                End If

                ' The three costs are written independently, so any one of them can be null while
                ' the others hold numbers.
                If PrecioCosteStandard Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(PrecioCosteStandard) & ","
                End If

                If TipoIva Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' TipoIva is quoted as text rather than passed to ValorNumericoSQL. A numeric
                    ' TipoIva therefore keeps whatever CStr produces, decimal comma included, and
                    ' is not checked for being a number.
                    sSQL = sSQL & "N'" & Replace(CStr(TipoIva), "'", "''") & "',"
                End If

                If StockMinimo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' StockMinimo is checked by ValorNumericoSQL like the other quantities. A text
                    ' such as "abc" makes it throw, which stops the build at this point, so the
                    ' error report shows sSQL ending just before this value.
                    sSQL = sSQL & ValorNumericoSQL(StockMinimo) & ","
                End If



                If UnidadDeMedida Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' UnidadDeMedida is quoted text with no list of allowed values in this code;
                    ' whatever CStr produces is stored.
                    sSQL = sSQL & "N'" & Replace(CStr(UnidadDeMedida), "'", "''") & "',"
                End If

                ' Flags are never written as null. DBNull becomes 0, and any other value is
                ' converted to Boolean and written as 1 or 0. For example, True gives "1,".
                If TratarStock Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' IIf converts its first argument to Boolean. Any nonzero number, such as 2 or
                    ' -1, counts as True and gives 1; numeric text such as "0" gives 0; and text
                    ' that is neither a Boolean word nor a number throws into the outer Catch.
                    sSQL = sSQL & IIf(TratarStock, 1, 0) & ","
                End If

                If ProveedorHabitual Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' ProveedorHabitual is written unquoted through ValorNumericoSQL, so a value
                    ' containing letters fails in the conversion instead of reaching the server as
                    ' text.
                    sSQL = sSQL & ValorNumericoSQL(ProveedorHabitual) & ","
                End If

                If CantidadPteServir Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' CantidadPteServir and CantidadPteRecibir are stored as supplied; this method
                    ' does not compute them from anything else.
                    sSQL = sSQL & ValorNumericoSQL(CantidadPteServir) & ","
                End If

                If CantidadPteRecibir Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(CantidadPteRecibir) & ","
                End If

                If Peso Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Peso keeps the digits it was given. A Double 0.75 that a decimal-comma
                    ' culture formats as 0,75 is written as 0.75.
                    sSQL = sSQL & ValorNumericoSQL(Peso) & ","
                End If

                If FechaAlta Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The value is written as dd/MM/yyyy HH:mm:ss and read back with CONVERT style
                    ' 103, which is day/month/year. The two must match, so that day 5 of month 3
                    ' is stored as 05/03 and not as the third of May, whatever date format the
                    ' server session uses. If CDate cannot read the value, it throws and the error
                    ' ends up in sError.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaAlta), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If FechaBaja Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' FechaBaja and every later date column repeat the FechaAlta conversion
                    ' exactly, so a change to the format string or to the CONVERT style must be
                    ' made in all of them, in the INSERT branch and the UPDATE branch alike.
                    ' Format keeps the time down to the second, so fractions of a second never
                    ' reach the server.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaBaja), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If CantidadPorCaja Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' CantidadPorCaja and the two related box quantities further down,
                    ' CantidadPorCajaDistribucion and CantidadPorCajaCompras, are written
                    ' separately, and none of them is derived from another.
                    sSQL = sSQL & ValorNumericoSQL(CantidadPorCaja) & ","
                End If

                If Ubicacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(Ubicacion), "'", "''") & "',"
                End If

                If CodigoBarras_ean13 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The barcode is stored as quoted text, so a string value keeps its leading
                    ' zeros. A numeric argument has already lost them before CStr formats it.
                    sSQL = sSQL & "N'" & Replace(CStr(CodigoBarras_ean13), "'", "''") & "',"
                End If


                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(CodigoArticuloDelProveedor), "'", "''") & "',"
                End If

                If DescripcionTecnica Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' DescripcionTecnica has no length cut in this code. Only DescripcionAbreviada
                    ' is shortened, so every other text is passed to the server unchanged,
                    ' whatever its length.
                    sSQL = sSQL & "N'" & Replace(CStr(DescripcionTecnica), "'", "''") & "',"
                End If

                If DescripcionAbreviada Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Only the first 25 characters are kept. Truncation happens before the quotes
                    ' are doubled, so a doubled quote can never be cut in half and leave a single
                    ' quote that ends the literal early. Shorter text is kept whole.
                    sSQL = sSQL & "N'" & Replace(Mid(CStr(DescripcionAbreviada), 1, 25), "'", "''") & "',"
                End If

                ' An image goes in as a parameter, not as literal text. The placeholder is written
                ' only when the matching flag is set, so every placeholder in sSQL has exactly one
                ' parameter added below, and a DBNull image becomes a literal null with no
                ' parameter.
                If Imagen Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "@Imagen,"
                    bBinario = True
                End If

                If Imagen1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "@Imagen1,"
                    bBinario1 = True
                End If

                If Imagen2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "@Imagen2,"
                    ' Any mix of the three images is possible. With only Imagen2 present, for
                    ' example, this part of the list reads null,null,@Imagen2, and only bBinario2
                    ' is True.
                    bBinario2 = True
                End If

                If OcultarEnVentas Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' The hide flags OcultarEnVentas, OcultarEnCompras and OcultarEnTPV are three
                    ' separate columns, and each is set to 0 when its argument is DBNull.
                    sSQL = sSQL & IIf(OcultarEnVentas, 1, 0) & ","
                End If

                If CantidadBaseDeFabricacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(CantidadBaseDeFabricacion) & ","
                End If

                If FechaCalculoDelCoste Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' FechaCalculoDelCoste and CosteCalculado are written independently, so a cost
                    ' can be stored with a null calculation date, and a date without a cost.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaCalculoDelCoste), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If CosteCalculado Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(CosteCalculado) & ","
                End If

                If ControlParlotserie Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ControlParlotserie, 1, 0) & ","
                End If

                If Garantia Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(Garantia) & ","
                End If

                If CantidadPorPalet Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' CantidadPorPalet has no link to CantidadPorCaja in this code, so a pallet
                    ' quantity that is not a multiple of the box quantity is stored as received.
                    sSQL = sSQL & ValorNumericoSQL(CantidadPorPalet) & ","
                End If

                If NoEtiqueta Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' NoEtiqueta, Obsoleto, OcultarEnCompras and EnInternet all follow the flag
                    ' rule, so a caller that leaves any of them as DBNull writes 0 into it.
                    sSQL = sSQL & IIf(NoEtiqueta, 1, 0) & ","
                End If

                If Obsoleto Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Obsoleto, 1, 0) & ","
                End If

                If OcultarEnCompras Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OcultarEnCompras, 1, 0) & ","
                End If

                If EnInternet Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EnInternet, 1, 0) & ","
                End If

                If Margen Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Margen is a bare number, while TipoMargen beside it is quoted text. Nothing
                    ' here requires both or neither, so either one can be null on its own.
                    sSQL = sSQL & ValorNumericoSQL(Margen) & ","
                End If

                If TipoMargen Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(TipoMargen), "'", "''") & "',"
                End If

                If Redondeo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Redondeo also goes through ValorNumericoSQL, so a value that a decimal-comma
                    ' culture formats as 0,05 is sent as 0.05.
                    sSQL = sSQL & ValorNumericoSQL(Redondeo) & ","
                End If

                If EnEscaparate Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EnEscaparate, 1, 0) & ","
                End If

                If Novedad Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Novedad, 1, 0) & ","
                End If

                If TipoEtiqueta Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(TipoEtiqueta), "'", "''") & "',"
                End If
                If Descatalogado Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' Descatalogado and FechaDescatalogado are not tied together. A DBNull flag
                    ' writes 0 even when a date is supplied, and a True flag with a DBNull date
                    ' writes 1 beside a null date.
                    sSQL = sSQL & IIf(Descatalogado, 1, 0) & ","
                End If

                If FechaDescatalogado Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaDescatalogado), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If TipoReparto Is DBNull.Value OrElse TipoReparto = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(TipoReparto), "'", "''") & "',"
                End If

                If CodigoReparto Is DBNull.Value OrElse CodigoReparto = "" Then
                    sSQL = sSQL & "null,"
                Else
                    ' CodigoReparto and TipoReparto are tested separately, so a non-empty
                    ' CodigoReparto is quoted and stored even when TipoReparto was written as
                    ' null.
                    sSQL = sSQL & "N'" & Replace(CStr(CodigoReparto), "'", "''") & "',"
                End If

                If FechaUltimaModificacionImagen1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' None of the three image-date columns depends on the image arguments, so a
                    ' date is stored even when the matching image is DBNull and written as null.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaUltimaModificacionImagen1), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If FechaUltimaModificacionImagen2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaUltimaModificacionImagen2), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If FechaUltimaModificacionImagen3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaUltimaModificacionImagen3), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If DevolucionACentral Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(DevolucionACentral, 1, 0) & ","
                End If

                If OcultarEnTPV Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OcultarEnTPV, 1, 0) & ","
                End If

                If TipoIvaTienda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' TipoIvaTienda and TipoTienda are quoted text like TipoIva, so they are not
                    ' checked for being numbers either.
                    sSQL = sSQL & "N'" & Replace(CStr(TipoIvaTienda), "'", "''") & "',"
                End If

                If TipoTienda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(TipoTienda), "'", "''") & "',"
                End If

                If FechaNovedad Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' As with Descatalogado, the FechaNovedad date and the Novedad flag are
                    ' written independently of each other.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaNovedad), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If CantidadPorCajaDistribucion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(CantidadPorCajaDistribucion) & ","
                End If

                If CantidadPorCajaCompras Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(CantidadPorCajaCompras) & ","
                End If

                If TratamientoPeso Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' TratamientoPeso is a flag and is not linked to Peso. A DBNull flag gives 0,
                    ' whatever weight was written above.
                    sSQL = sSQL & IIf(TratamientoPeso, 1, 0) & ","
                End If

                If ArticulosExtendidoFecha1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The extended fields come in numbered sets, and each set keeps a single
                    ' conversion: three dates, three observations, three names, two NombreEx,
                    ' three numerators, three accumulators, three booleans and eighteen Html
                    ' texts.
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(ArticulosExtendidoFecha1), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If ArticulosExtendidoFecha2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(ArticulosExtendidoFecha2), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If ArticulosExtendidoFecha3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & Format(CDate(Replace(CStr(ArticulosExtendidoFecha3), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If ArticulosExtendidoObservaciones1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoObservaciones1), "'", "''") & "',"
                End If


                If ArticulosExtendidoObservaciones2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoObservaciones2), "'", "''") & "',"
                End If

                If ArticulosExtendidoObservaciones3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoObservaciones3), "'", "''") & "',"
                End If


                ' Each extended name is its own text column, quoted like the others and not cut to
                ' any length.
                If ArticulosExtendidoNombre1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoNombre1), "'", "''") & "',"
                End If

                If ArticulosExtendidoNombre2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoNombre2), "'", "''") & "',"
                End If

                If ArticulosExtendidoNombre3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoNombre3), "'", "''") & "',"
                End If

                If ArticulosExtendidoNombreEx1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoNombreEx1), "'", "''") & "',"
                End If

                If ArticulosExtendidoNombreEx2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoNombreEx2), "'", "''") & "',"
                End If

                If ArticulosExtendidoNumerador1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Numerator and accumulator values are written as plain numbers. An integer 7
                    ' is appended as 7, and a Double 1.5 as 1.5 under any culture.
                    sSQL = sSQL & ValorNumericoSQL(ArticulosExtendidoNumerador1) & ","
                End If
                If ArticulosExtendidoNumerador2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(ArticulosExtendidoNumerador2) & ","
                End If
                If ArticulosExtendidoNumerador3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(ArticulosExtendidoNumerador3) & ","
                End If

                If ArticulosExtendidoAcumulado1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(ArticulosExtendidoAcumulado1) & ","
                End If
                If ArticulosExtendidoAcumulado2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(ArticulosExtendidoAcumulado2) & ","
                End If
                If ArticulosExtendidoAcumulado3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(ArticulosExtendidoAcumulado3) & ","
                End If

                If ArticulosExtendidoBooleano1 Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' The three extended booleans use the flag rule, so among the extended fields
                    ' they are the only ones never written as null.
                    sSQL = sSQL & IIf(ArticulosExtendidoBooleano1, 1, 0) & ","
                End If
                If ArticulosExtendidoBooleano2 Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ArticulosExtendidoBooleano2, 1, 0) & ","
                End If
                If ArticulosExtendidoBooleano3 Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ArticulosExtendidoBooleano3, 1, 0) & ","
                End If

                If IdOfertaProveedorHabitual Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' IdOfertaProveedorHabitual is numeric like ProveedorHabitual, and the two are
                    ' written without any check that they belong together.
                    sSQL = sSQL & ValorNumericoSQL(IdOfertaProveedorHabitual) & ","
                End If

                If CodigoBarras_ean13_Secundario Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The secondary barcode is a separate text column. Nothing compares it with
                    ' CodigoBarras_ean13, so both may hold the same value.
                    sSQL = sSQL & "N'" & Replace(CStr(CodigoBarras_ean13_Secundario), "'", "''") & "',"
                End If

                If AlmacenReposicion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' AlmacenReposicion goes through ValorNumericoSQL, so it has to be a number or
                    ' numeric text; anything else ends the call in the outer Catch.
                    sSQL = sSQL & ValorNumericoSQL(AlmacenReposicion) & ","
                End If
                If CantidadMinimaCompras Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(CantidadMinimaCompras) & ","
                End If
                If ArticulosExtendidoHtml1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The Html texts are plain quoted text, and the markup is left untouched apart
                    ' from doubled single quotes: <p class='x'> becomes N'<p class=''x''>',.
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml1), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml2), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml3), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml4 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml4), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml5 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml5), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml6 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml6), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml7 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml7), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml8 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml8), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml9 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml9), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml10 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml10), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml11 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml11), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml12 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml12), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml13 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml13), "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml14 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml14), "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml15 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml15), "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml16 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml16), "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml17 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml17), "'", "''") & "',"
                End If

                ' ArticulosExtendidoHtml18 is the last text value and still ends with a comma,
                ' because CantidadMinimaComprasTiendas follows it.
                If ArticulosExtendidoHtml18 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CStr(ArticulosExtendidoHtml18), "'", "''") & "',"
                End If

                ' This is the last value, so it closes the VALUES parenthesis instead of adding a
                ' comma.
                If CantidadMinimaComprasTiendas Is DBNull.Value Then
                    sSQL = sSQL & "null)"
                Else
                    ' For a CantidadMinimaComprasTiendas of 4 the statement ends with 4), which
                    ' completes the INSERT; no terminating semicolon is added.
                    sSQL = sSQL & ValorNumericoSQL(CantidadMinimaComprasTiendas) & ")"
                End If
            Else
                ' CodigoDeArticulo is not assigned here because it is the key used in the WHERE
                ' clause below.
                sSQL = " UPDATE ArticulosModelo SET "
                ' The SET list runs in the same field order as the INSERT, which makes the two
                ' branches easy to compare side by side; in an UPDATE the order of assignments has
                ' no effect on the result.
                If Descripcion Is DBNull.Value Then
                    sSQL = sSQL & "Descripcion=null,"
                Else
                    ' Each assignment repeats the column name before a value built by the same
                    ' rule as on insert. A Descripcion of Caja 'XL' gives Descripcion=N'Caja
                    ' ''XL''',.
                    sSQL = sSQL & "Descripcion=N'" & Replace(CStr(Descripcion), "'", "''") & "',"
                End If
                If Familia Is DBNull.Value Then
                    sSQL = sSQL & "Familia=null,"
                Else
                    sSQL = sSQL & "Familia=N'" & Replace(CStr(Familia), "'", "''") & "',"
                End If
                If Subfamilia Is DBNull.Value Then
                    sSQL = sSQL & "Subfamilia=null,"
                Else
                    sSQL = sSQL & "Subfamilia=N'" & Replace(CStr(Subfamilia), "'", "''") & "',"
                End If
                If Fabricante Is DBNull.Value Then
                    sSQL = sSQL & "Fabricante=null,"
                Else
                    sSQL = sSQL & "Fabricante=N'" & Replace(CStr(Fabricante), "'", "''") & "',"
                End If
                If Marca Is DBNull.Value Then
                    sSQL = sSQL & "Marca=null,"
                Else
                    sSQL = sSQL & "Marca=N'" & Replace(CStr(Marca), "'", "''") & "',"
                End If
                If Temporada Is DBNull.Value Then
                    sSQL = sSQL & "Temporada=null,"
                Else
                    sSQL = sSQL & "Temporada=N'" & Replace(CStr(Temporada), "'", "''") & "',"
                End If
                ' The empty-string rule holds on update too, so sending "" for IdMatriz clears the
                ' stored value to null instead of writing empty text.
                If IdMatriz Is DBNull.Value OrElse IdMatriz = "" Then
                    sSQL = sSQL & "IdMatriz=null,"
                Else
                    sSQL = sSQL & "IdMatriz=N'" & Replace(CStr(IdMatriz), "'", "''") & "',"
                End If
                If Modelo Is DBNull.Value Then
                    sSQL = sSQL & "Modelo=null,"
                Else
                    sSQL = sSQL & "Modelo=N'" & Replace(CStr(Modelo), "'", "''") & "',"
                End If
                If Color Is DBNull.Value Then
                    sSQL = sSQL & "Color=null,"
                Else
                    sSQL = sSQL & "Color=N'" & Replace(CStr(Color), "'", "''") & "',"
                End If
                If Talla Is DBNull.Value Then
                    sSQL = sSQL & "Talla=null,"
                Else
                    sSQL = sSQL & "Talla=N'" & Replace(CStr(Talla), "'", "''") & "',"
                End If
                ' Prices on update follow the insert rule. A DBNull PrecioCosteReal writes
                ' PrecioCosteReal=null, which erases a stored cost rather than keeping it.
                If PrecioCosteReal Is DBNull.Value Then
                    sSQL = sSQL & "PrecioCosteReal=null,"
                Else
                    sSQL = sSQL & "PrecioCosteReal=" & ValorNumericoSQL(PrecioCosteReal) & ","
                End If
                If PrecioCosteMedio Is DBNull.Value Then
                    sSQL = sSQL & "PrecioCosteMedio=null,"
                Else
                    sSQL = sSQL & "PrecioCosteMedio=" & ValorNumericoSQL(PrecioCosteMedio) & ","
                End If
                If PrecioCosteStandard Is DBNull.Value Then
                    sSQL = sSQL & "PrecioCosteStandard=null,"
                Else
                    sSQL = sSQL & "PrecioCosteStandard=" & ValorNumericoSQL(PrecioCosteStandard) & ","
                End If
                If TipoIva Is DBNull.Value Then
                    sSQL = sSQL & "TipoIva=null,"
                Else
                    sSQL = sSQL & "TipoIva=N'" & Replace(CStr(TipoIva), "'", "''") & "',"
                End If
                If StockMinimo Is DBNull.Value Then
                    sSQL = sSQL & "StockMinimo=null,"
                Else
                    sSQL = sSQL & "StockMinimo=" & ValorNumericoSQL(StockMinimo) & ","
                End If
                If UnidadDeMedida Is DBNull.Value Then
                    sSQL = sSQL & "UnidadDeMedida=null,"
                Else
                    sSQL = sSQL & "UnidadDeMedida=N'" & Replace(CStr(UnidadDeMedida), "'", "''") & "',"
                End If
                If TratarStock Is DBNull.Value Then
                    sSQL = sSQL & "TratarStock=0,"
                Else
                    ' When TratarStock is True this appends TratarStock=1,. IIf returns an Object
                    ' holding 1, and the & operator turns it into the digit.
                    sSQL = sSQL & "TratarStock=" & IIf(TratarStock, 1, 0) & ","
                End If


                If ProveedorHabitual Is DBNull.Value Then
                    sSQL = sSQL & "ProveedorHabitual=null,"
                Else
                    sSQL = sSQL & "ProveedorHabitual=" & ValorNumericoSQL(ProveedorHabitual) & ","
                End If
                If CantidadPteServir Is DBNull.Value Then
                    sSQL = sSQL & "CantidadPteServir=null,"
                Else
                    sSQL = sSQL & "CantidadPteServir=" & ValorNumericoSQL(CantidadPteServir) & ","
                End If
                If CantidadPteRecibir Is DBNull.Value Then
                    sSQL = sSQL & "CantidadPteRecibir=null,"
                Else
                    sSQL = sSQL & "CantidadPteRecibir=" & ValorNumericoSQL(CantidadPteRecibir) & ","
                End If
                If Peso Is DBNull.Value Then
                    sSQL = sSQL & "Peso=null,"
                Else
                    sSQL = sSQL & "Peso=" & ValorNumericoSQL(Peso) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL = sSQL & "FechaAlta=null,"
                Else
                    sSQL = sSQL & "FechaAlta=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaAlta), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaBaja Is DBNull.Value Then
                    sSQL = sSQL & "FechaBaja=null,"
                Else
                    sSQL = sSQL & "FechaBaja=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaBaja), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CantidadPorCaja Is DBNull.Value Then
                    sSQL = sSQL & "CantidadPorCaja=null,"
                Else
                    sSQL = sSQL & "CantidadPorCaja=" & ValorNumericoSQL(CantidadPorCaja) & ","
                End If
                If Ubicacion Is DBNull.Value Then
                    sSQL = sSQL & "Ubicacion=null,"
                Else
                    sSQL = sSQL & "Ubicacion=N'" & Replace(CStr(Ubicacion), "'", "''") & "',"
                End If
                ' Barcode assignments are plain text, so changing CodigoBarras_ean13 here does not
                ' touch the secondary barcode, which has its own assignment further down.
                If CodigoBarras_ean13 Is DBNull.Value Then
                    sSQL = sSQL & "CodigoBarras_ean13=null,"
                Else
                    sSQL = sSQL & "CodigoBarras_ean13=N'" & Replace(CStr(CodigoBarras_ean13), "'", "''") & "',"
                End If
                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL = sSQL & "CodigoArticuloDelProveedor=null,"
                Else
                    sSQL = sSQL & "CodigoArticuloDelProveedor=N'" & Replace(CStr(CodigoArticuloDelProveedor), "'", "''") & "',"
                End If
                If DescripcionTecnica Is DBNull.Value Then
                    sSQL = sSQL & "DescripcionTecnica=null,"
                Else
                    sSQL = sSQL & "DescripcionTecnica=N'" & Replace(CStr(DescripcionTecnica), "'", "''") & "',"
                End If
                If DescripcionAbreviada Is DBNull.Value Then
                    sSQL = sSQL & "DescripcionAbreviada=null,"
                Else
                    ' The new abbreviated description is cut to 25 characters before the quotes
                    ' are doubled, the same as on insert; a 30-character text keeps its first 25
                    ' characters.
                    sSQL = sSQL & "DescripcionAbreviada=N'" & Replace(Mid(CStr(DescripcionAbreviada), 1, 25), "'", "''") & "',"
                End If
                If Imagen Is DBNull.Value Then
                    sSQL = sSQL & "Imagen=null,"
                Else
                    ' The image bytes are not part of this text. Imagen=@Imagen is completed only
                    ' when the parameter is bound on the direct connection, which is why bBinario
                    ' sends the statement to that connection and away from VGSQL.ExecuteSQL.
                    sSQL = sSQL & "Imagen=@Imagen,"
                    bBinario = True
                End If
                If Imagen1 Is DBNull.Value Then
                    sSQL = sSQL & "Imagen1=null,"
                Else
                    sSQL = sSQL & "Imagen1=@Imagen1,"
                    bBinario1 = True
                End If
                If Imagen2 Is DBNull.Value Then
                    sSQL = sSQL & "Imagen2=null,"
                Else
                    sSQL = sSQL & "Imagen2=@Imagen2,"
                    bBinario2 = True
                End If
                If OcultarEnVentas Is DBNull.Value Then
                    sSQL = sSQL & "OcultarEnVentas=0,"
                Else
                    sSQL = sSQL & "OcultarEnVentas=" & IIf(OcultarEnVentas, 1, 0) & ","
                End If
                If CantidadBaseDeFabricacion Is DBNull.Value Then
                    sSQL = sSQL & "CantidadBaseDeFabricacion=null,"
                Else
                    sSQL = sSQL & "CantidadBaseDeFabricacion=" & ValorNumericoSQL(CantidadBaseDeFabricacion) & ","
                End If
                If FechaCalculoDelCoste Is DBNull.Value Then
                    sSQL = sSQL & "FechaCalculoDelCoste=null,"
                Else
                    sSQL = sSQL & "FechaCalculoDelCoste=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaCalculoDelCoste), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CosteCalculado Is DBNull.Value Then
                    sSQL = sSQL & "CosteCalculado=null,"
                Else
                    sSQL = sSQL & "CosteCalculado=" & ValorNumericoSQL(CosteCalculado) & ","
                End If
                If ControlParlotserie Is DBNull.Value Then
                    sSQL = sSQL & "ControlParlotserie=0,"
                Else
                    sSQL = sSQL & "ControlParlotserie=" & IIf(ControlParlotserie, 1, 0) & ","
                End If
                If Garantia Is DBNull.Value Then
                    sSQL = sSQL & "Garantia=null,"
                Else
                    sSQL = sSQL & "Garantia=" & ValorNumericoSQL(Garantia) & ","
                End If
                If CantidadPorPalet Is DBNull.Value Then
                    sSQL = sSQL & "CantidadPorPalet=null,"
                Else
                    sSQL = sSQL & "CantidadPorPalet=" & ValorNumericoSQL(CantidadPorPalet) & ","
                End If
                If NoEtiqueta Is DBNull.Value Then
                    sSQL = sSQL & "NoEtiqueta=0,"
                Else
                    sSQL = sSQL & "NoEtiqueta=" & IIf(NoEtiqueta, 1, 0) & ","
                End If
                If Obsoleto Is DBNull.Value Then
                    sSQL = sSQL & "Obsoleto=0,"
                Else
                    sSQL = sSQL & "Obsoleto=" & IIf(Obsoleto, 1, 0) & ","
                End If
                If OcultarEnCompras Is DBNull.Value Then
                    sSQL = sSQL & "OcultarEnCompras=0,"
                Else
                    sSQL = sSQL & "OcultarEnCompras=" & IIf(OcultarEnCompras, 1, 0) & ","
                End If
                If EnInternet Is DBNull.Value Then
                    sSQL = sSQL & "EnInternet=0,"
                Else
                    sSQL = sSQL & "EnInternet=" & IIf(EnInternet, 1, 0) & ","
                End If
                If Margen Is DBNull.Value Then
                    sSQL = sSQL & "Margen=null,"
                Else
                    sSQL = sSQL & "Margen=" & ValorNumericoSQL(Margen) & ","
                End If
                If TipoMargen Is DBNull.Value Then
                    sSQL = sSQL & "TipoMargen=null,"
                Else
                    sSQL = sSQL & "TipoMargen=N'" & Replace(CStr(TipoMargen), "'", "''") & "',"
                End If
                If Redondeo Is DBNull.Value Then
                    sSQL = sSQL & "Redondeo=null,"
                Else
                    sSQL = sSQL & "Redondeo=" & ValorNumericoSQL(Redondeo) & ","
                End If
                If EnEscaparate Is DBNull.Value Then
                    sSQL = sSQL & "EnEscaparate=0,"
                Else
                    sSQL = sSQL & "EnEscaparate=" & IIf(EnEscaparate, 1, 0) & ","
                End If
                If Novedad Is DBNull.Value Then
                    sSQL = sSQL & "Novedad=0,"
                Else
                    sSQL = sSQL & "Novedad=" & IIf(Novedad, 1, 0) & ","
                End If
                If TipoEtiqueta Is DBNull.Value Then
                    sSQL = sSQL & "TipoEtiqueta=null,"
                Else
                    sSQL = sSQL & "TipoEtiqueta=N'" & Replace(CStr(TipoEtiqueta), "'", "''") & "',"
                End If
                If Descatalogado Is DBNull.Value Then
                    sSQL = sSQL & "Descatalogado=0,"
                Else
                    sSQL = sSQL & "Descatalogado=" & IIf(Descatalogado, 1, 0) & ","
                End If
                ' FechaDescatalogado on update uses the same CONVERT text as on insert, with the
                ' dd/MM/yyyy HH:mm:ss digits of the supplied value inside the quotes and style 103
                ' after them.
                If FechaDescatalogado Is DBNull.Value Then
                    sSQL = sSQL & "FechaDescatalogado=null,"
                Else
                    sSQL = sSQL & "FechaDescatalogado=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaDescatalogado), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                ' As with IdMatriz, an empty TipoReparto or CodigoReparto clears the column to
                ' null on update.
                If TipoReparto Is DBNull.Value OrElse TipoReparto = "" Then
                    sSQL = sSQL & "TipoReparto=null,"
                Else
                    sSQL = sSQL & "TipoReparto=N'" & Replace(CStr(TipoReparto), "'", "''") & "',"
                End If
                If CodigoReparto Is DBNull.Value OrElse CodigoReparto = "" Then
                    sSQL = sSQL & "CodigoReparto=null,"
                Else
                    sSQL = sSQL & "CodigoReparto=N'" & Replace(CStr(CodigoReparto), "'", "''") & "',"
                End If
                If FechaUltimaModificacionImagen1 Is DBNull.Value Then
                    sSQL = sSQL & "FechaUltimaModificacionImagen1=null,"
                Else
                    sSQL = sSQL & "FechaUltimaModificacionImagen1=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaUltimaModificacionImagen1), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaUltimaModificacionImagen2 Is DBNull.Value Then
                    sSQL = sSQL & "FechaUltimaModificacionImagen2=null,"
                Else
                    sSQL = sSQL & "FechaUltimaModificacionImagen2=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaUltimaModificacionImagen2), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaUltimaModificacionImagen3 Is DBNull.Value Then
                    sSQL = sSQL & "FechaUltimaModificacionImagen3=null,"
                Else
                    sSQL = sSQL & "FechaUltimaModificacionImagen3=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaUltimaModificacionImagen3), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If DevolucionACentral Is DBNull.Value Then
                    sSQL = sSQL & "DevolucionACentral=0,"
                Else
                    sSQL = sSQL & "DevolucionACentral=" & IIf(DevolucionACentral, 1, 0) & ","
                End If
                If OcultarEnTPV Is DBNull.Value Then
                    sSQL = sSQL & "OcultarEnTPV=0,"
                Else
                    sSQL = sSQL & "OcultarEnTPV=" & IIf(OcultarEnTPV, 1, 0) & ","
                End If

                If TipoIvaTienda Is DBNull.Value Then
                    sSQL = sSQL & "TipoIvaTienda=null,"
                Else
                    sSQL = sSQL & "TipoIvaTienda=N'" & Replace(CStr(TipoIvaTienda), "'", "''") & "',"
                End If

                If TipoTienda Is DBNull.Value Then
                    sSQL = sSQL & "TipoTienda=null,"
                Else
                    sSQL = sSQL & "TipoTienda=N'" & Replace(CStr(TipoTienda), "'", "''") & "',"
                End If

                ' FechaNovedad is assigned on every update, so a stored novelty date survives only
                ' if the caller passes it again.
                If FechaNovedad Is DBNull.Value Then
                    sSQL = sSQL & "FechaNovedad=null,"
                Else
                    sSQL = sSQL & "FechaNovedad=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(FechaNovedad), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If CantidadPorCajaDistribucion Is DBNull.Value Then
                    sSQL = sSQL & "CantidadPorCajaDistribucion=null,"
                Else
                    sSQL = sSQL & "CantidadPorCajaDistribucion=" & ValorNumericoSQL(CantidadPorCajaDistribucion) & ","
                End If
                If CantidadPorCajaCompras Is DBNull.Value Then
                    sSQL = sSQL & "CantidadPorCajaCompras=null,"
                Else
                    sSQL = sSQL & "CantidadPorCajaCompras=" & ValorNumericoSQL(CantidadPorCajaCompras) & ","
                End If
                If TratamientoPeso Is DBNull.Value Then
                    sSQL = sSQL & "TratamientoPeso=0,"
                Else
                    sSQL = sSQL & "TratamientoPeso=" & IIf(TratamientoPeso, 1, 0) & ","
                End If
                If ArticulosExtendidoFecha1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoFecha1=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoFecha1=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(ArticulosExtendidoFecha1), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If ArticulosExtendidoFecha2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoFecha2=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoFecha2=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(ArticulosExtendidoFecha2), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If ArticulosExtendidoFecha3 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoFecha3=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoFecha3=CONVERT(Datetime,'" & Format(CDate(Replace(CStr(ArticulosExtendidoFecha3), "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If ArticulosExtendidoObservaciones1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoObservaciones1=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoObservaciones1=N'" & Replace(CStr(ArticulosExtendidoObservaciones1), "'", "''") & "',"
                End If
                If ArticulosExtendidoObservaciones2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoObservaciones2=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoObservaciones2=N'" & Replace(CStr(ArticulosExtendidoObservaciones2), "'", "''") & "',"
                End If
                If ArticulosExtendidoObservaciones3 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoObservaciones3=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoObservaciones3=N'" & Replace(CStr(ArticulosExtendidoObservaciones3), "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNombre1=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNombre1=N'" & Replace(CStr(ArticulosExtendidoNombre1), "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNombre2=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNombre2=N'" & Replace(CStr(ArticulosExtendidoNombre2), "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre3 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNombre3=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNombre3=N'" & Replace(CStr(ArticulosExtendidoNombre3), "'", "''") & "',"
                End If
                If ArticulosExtendidoNombreEx1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNombreEx1=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNombreEx1=N'" & Replace(CStr(ArticulosExtendidoNombreEx1), "'", "''") & "',"
                End If
                If ArticulosExtendidoNombreEx2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNombreEx2=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNombreEx2=N'" & Replace(CStr(ArticulosExtendidoNombreEx2), "'", "''") & "',"
                End If
                ' A numerator passed as the text "12" is accepted by ValorNumericoSQL and written
                ' unquoted as 12.
                If ArticulosExtendidoNumerador1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNumerador1=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNumerador1=" & ValorNumericoSQL(ArticulosExtendidoNumerador1) & ","
                End If
                If ArticulosExtendidoNumerador2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNumerador2=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNumerador2=" & ValorNumericoSQL(ArticulosExtendidoNumerador2) & ","
                End If
                If ArticulosExtendidoNumerador3 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoNumerador3=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoNumerador3=" & ValorNumericoSQL(ArticulosExtendidoNumerador3) & ","
                End If
                If ArticulosExtendidoAcumulado1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoAcumulado1=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoAcumulado1=" & ValorNumericoSQL(ArticulosExtendidoAcumulado1) & ","
                End If
                If ArticulosExtendidoAcumulado2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoAcumulado2=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoAcumulado2=" & ValorNumericoSQL(ArticulosExtendidoAcumulado2) & ","
                End If
                If ArticulosExtendidoAcumulado3 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoAcumulado3=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoAcumulado3=" & ValorNumericoSQL(ArticulosExtendidoAcumulado3) & ","
                End If
                ' A DBNull extended boolean sets the stored value to 0, the same as the INSERT
                ' writes for it.
                If ArticulosExtendidoBooleano1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoBooleano1=0,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoBooleano1=" & IIf(ArticulosExtendidoBooleano1, 1, 0) & ","
                End If
                If ArticulosExtendidoBooleano2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoBooleano2=0,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoBooleano2=" & IIf(ArticulosExtendidoBooleano2, 1, 0) & ","
                End If
                If ArticulosExtendidoBooleano3 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoBooleano3=0,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoBooleano3=" & IIf(ArticulosExtendidoBooleano3, 1, 0) & ","
                End If

                If IdOfertaProveedorHabitual Is DBNull.Value Then
                    sSQL = sSQL & "IdOfertaProveedorHabitual=null,"
                Else
                    sSQL = sSQL & "IdOfertaProveedorHabitual=" & ValorNumericoSQL(IdOfertaProveedorHabitual) & ","
                End If

                If CodigoBarras_ean13_Secundario Is DBNull.Value Then
                    sSQL = sSQL & "CodigoBarras_ean13_Secundario=null,"
                Else
                    sSQL = sSQL & "CodigoBarras_ean13_Secundario=N'" & Replace(CStr(CodigoBarras_ean13_Secundario), "'", "''") & "',"
                End If

                If AlmacenReposicion Is DBNull.Value Then
                    sSQL = sSQL & "AlmacenReposicion=null,"
                Else
                    sSQL = sSQL & "AlmacenReposicion=" & ValorNumericoSQL(AlmacenReposicion) & ","
                End If
                If CantidadMinimaCompras Is DBNull.Value Then
                    sSQL = sSQL & "CantidadMinimaCompras=null,"
                Else
                    sSQL = sSQL & "CantidadMinimaCompras=" & ValorNumericoSQL(CantidadMinimaCompras) & ","
                End If
                ' On update every Html field is assigned, so a caller that changes one of them
                ' must still pass the other seventeen, or they are set to null.
                If ArticulosExtendidoHtml1 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml1=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml1=N'" & Replace(CStr(ArticulosExtendidoHtml1), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml2 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml2=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml2=N'" & Replace(CStr(ArticulosExtendidoHtml2), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml3 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml3=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml3=N'" & Replace(CStr(ArticulosExtendidoHtml3), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml4 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml4=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml4=N'" & Replace(CStr(ArticulosExtendidoHtml4), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml5 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml5=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml5=N'" & Replace(CStr(ArticulosExtendidoHtml5), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml6 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml6=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml6=N'" & Replace(CStr(ArticulosExtendidoHtml6), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml7 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml7=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml7=N'" & Replace(CStr(ArticulosExtendidoHtml7), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml8 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml8=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml8=N'" & Replace(CStr(ArticulosExtendidoHtml8), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml9 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml9=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml9=N'" & Replace(CStr(ArticulosExtendidoHtml9), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml10 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml10=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml10=N'" & Replace(CStr(ArticulosExtendidoHtml10), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml11 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml11=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml11=N'" & Replace(CStr(ArticulosExtendidoHtml11), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml12 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml12=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml12=N'" & Replace(CStr(ArticulosExtendidoHtml12), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml13 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml13=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml13=N'" & Replace(CStr(ArticulosExtendidoHtml13), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml14 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml14=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml14=N'" & Replace(CStr(ArticulosExtendidoHtml14), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml15 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml15=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml15=N'" & Replace(CStr(ArticulosExtendidoHtml15), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml16 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml16=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml16=N'" & Replace(CStr(ArticulosExtendidoHtml16), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml17 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml17=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml17=N'" & Replace(CStr(ArticulosExtendidoHtml17), "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml18 Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosExtendidoHtml18=null,"
                Else
                    sSQL = sSQL & "ArticulosExtendidoHtml18=N'" & Replace(CStr(ArticulosExtendidoHtml18), "'", "''") & "',"
                End If
                ' The last assignment has no trailing comma, so the WHERE clause can follow
                ' directly.
                If CantidadMinimaComprasTiendas Is DBNull.Value Then
                    sSQL = sSQL & "CantidadMinimaComprasTiendas=null"
                Else
                    ' The numeric assignment ends with no comma. For 4 the SET list ends with
                    ' CantidadMinimaComprasTiendas=4, and the WHERE clause is appended next.
                    sSQL = sSQL & "CantidadMinimaComprasTiendas=" & ValorNumericoSQL(CantidadMinimaComprasTiendas)
                End If


                ' The leading space separates WHERE from the last assignment. The row is found by
                ' the key alone, so an update for a code that does not exist changes nothing and
                ' raises no error.
                sSQL = sSQL & " WHERE CodigoDeArticulo=N'" & Replace(CStr(CodigoDeArticulo), "'", "''") & "'"
            End If

            ' A direct connection is opened only when at least one image placeholder is in the
            ' statement, because parameters have to be bound to it. Statements without images go
            ' through VGSQL.ExecuteSQL as plain text.
            If bBinario OrElse bBinario1 OrElse bBinario2 Then
                ' Aplicacion.blnSQLCompac selects the local compact database instead of the full
                ' server. Both branches bind the same three optional parameters the same way.
                If Not Aplicacion.blnSQLCompac Then
                    ' The connection string is rebuilt from ConnectionParams on every call.
                    ' Connect Timeout=120 means the connection attempt waits up to 120 seconds.
                    Dim _SqlConnection As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection("Initial Catalog= " & ConnectionParams.Database & ";Data Source=" & ConnectionParams.Server & ";User Id=" & ConnectionParams.User & ";Pwd=" & ConnectionParams.Pwd & " ;Connect Timeout=120")
                    ' The inner Try starts after the connection object is built. A malformed
                    ' connection string therefore throws from the constructor into the outer
                    ' Catch, while Open and every later step are reported by the inner Catch.
                    Try
                        ' Each of the three parameter variables is assigned and used only inside
                        ' the If for its own flag.
                        Dim _Parameter As System.Data.SqlClient.SqlParameter
                        Dim _Parameter1 As System.Data.SqlClient.SqlParameter
                        Dim _Parameter2 As System.Data.SqlClient.SqlParameter

                        Dim _SqlCommand As System.Data.SqlClient.SqlCommand

                        ' A connection attempt can block this call for up to the 120-second
                        ' timeout before it fails.
                        _SqlConnection.Open()

                        ' The command text is sSQL unchanged. Every non-image value is already
                        ' literal text in it, so the image placeholders are the only names left to
                        ' bind.
                        _SqlCommand = New System.Data.SqlClient.SqlCommand(sSQL, _SqlConnection)
                        ' Each parameter is added only under the same flag that wrote its
                        ' placeholder, so the statement never has an unbound name or a parameter
                        ' it does not use.
                        If bBinario Then
                            ' Imagen is passed as it arrived and typed as SqlDbType.Image, the
                            ' binary type this column is written with.
                            _Parameter = New System.Data.SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                            ' Value is the argument object itself. When Imagen is a byte array,
                            ' its bytes go to the server as they are, with no conversion in this
                            ' method.
                            _Parameter.Value = Imagen
                            _SqlCommand.Parameters.Add(_Parameter)
                        End If
                        If bBinario1 Then
                            ' @Imagen1 is bound the same way as @Imagen, under its own flag, so a
                            ' statement holding only @Imagen1 gets exactly one parameter.
                            _Parameter1 = New System.Data.SqlClient.SqlParameter("@Imagen1", SqlDbType.Image)
                            _Parameter1.Value = Imagen1
                            _SqlCommand.Parameters.Add(_Parameter1)
                        End If
                        If bBinario2 Then
                            _Parameter2 = New System.Data.SqlClient.SqlParameter("@Imagen2", SqlDbType.Image)
                            _Parameter2.Value = Imagen2
                            _SqlCommand.Parameters.Add(_Parameter2)
                        End If
                        ' ExecuteNonQuery runs either the INSERT or the UPDATE, whichever was
                        ' built above.
                        _SqlCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ' This inner Catch handles errors from opening the connection and
                        ' executing the statement, and it records the full SQL text next to the
                        ' message. The outer Catch does not see these errors.
                        sError = ex.Message & " sSQL: " & sSQL
                    Finally
                        ' Dispose closes the connection whether ExecuteNonQuery succeeded or
                        ' threw, so no connection stays open after the call returns.
                        _SqlConnection.Dispose()
                    End Try
                Else
                    ' For the compact database, Data Source is ConnectionParams.Database; there is
                    ' no server name or user.
                    Dim _SqlConnection As New SqlServerCe.SqlCeConnection("Data Source=" & ConnectionParams.Database & "; Password =" & ConnectionParams.Pwd)
                    ' The compact branch also builds its connection before its inner Try, with the
                    ' same split between the outer and the inner Catch. These three variables are
                    ' declared here so that the If blocks below can assign them.
                    Dim _Parameter As System.Data.SqlServerCe.SqlCeParameter
                    Dim _Parameter1 As System.Data.SqlServerCe.SqlCeParameter
                    Dim _Parameter2 As System.Data.SqlServerCe.SqlCeParameter
                    Dim _SqlCommand As SqlServerCe.SqlCeCommand

                    Try
                        ' SqlCeConnection opens the database file inside the same process. The
                        ' file is the one named by ConnectionParams.Database, opened with
                        ' ConnectionParams.Pwd.
                        _SqlConnection.Open()
                        _SqlCommand = New SqlServerCe.SqlCeCommand(sSQL, _SqlConnection)
                        ' These use the same names and type as the full-server branch, so the same
                        ' sSQL serves both databases.
                        If bBinario Then
                            _Parameter = New System.Data.SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                            _Parameter.Value = Imagen
                            _SqlCommand.Parameters.Add(_Parameter)
                        End If
                        If bBinario1 Then
                            _Parameter1 = New System.Data.SqlServerCe.SqlCeParameter("@Imagen1", SqlDbType.Image)
                            _Parameter1.Value = Imagen1
                            _SqlCommand.Parameters.Add(_Parameter1)
                        End If
                        If bBinario2 Then
                            _Parameter2 = New System.Data.SqlServerCe.SqlCeParameter("@Imagen2", SqlDbType.Image)
                            _Parameter2.Value = Imagen2
                            _SqlCommand.Parameters.Add(_Parameter2)
                        End If
                        ' The row count returned by ExecuteNonQuery is discarded, so sError stays
                        ' untouched both when the UPDATE matched a row and when it matched none.
                        _SqlCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ' The report has the same shape as in the other Catch blocks: the message,
                        ' then " sSQL: " and the full statement. Image bytes never appear in it
                        ' because they travel as parameters.
                        sError = ex.Message & " sSQL: " & sSQL
                    Finally
                        _SqlConnection.Dispose()
                    End Try
                End If
            Else
                ' Statements without images reach the database as one text through
                ' VGSQL.ExecuteSQL; an exception it throws is reported by the outer Catch below.
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If
        Catch ex As Exception
            ' This catches failures while building the statement, such as a date CDate cannot read
            ' or a number ValorNumericoSQL rejects, and failures from ExecuteSQL. If building
            ' fails early, sSQL holds only the part built so far.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text of a numeric value for direct use in SQL, with "." as the decimal
    ''' separator. It throws FormatException instead of returning anything that does not parse as a
    ''' finite number.
    ''' </summary>
    Private Shared Function ValorNumericoSQL(ByVal valor As Object) As String
        ' CStr formats numbers with the current culture, so a decimal comma can appear. For
        ' example, 12.5 under a decimal-comma culture gives "12,5", which this line turns into
        ' "12.5".
        Dim sValor As String = Replace(CStr(valor), ",", ".")
        ' NumberStyles.Float accepts a leading sign, surrounding spaces, a decimal point and an
        ' exponent. So "-0,5" becomes "-0.5" and passes, while a currency symbol or a hexadecimal
        ' form fails.
        Dim dValor As Double
        ' TryParse alone is not enough. With NumberStyles.Float and the invariant culture, the
        ' words "NaN" and "Infinity" parse successfully, and they would then go into the SQL
        ' unquoted. Thousands separators are not allowed: "1.234,56" becomes "1.234.56", fails
        ' here, and throws FormatException. The outer Catch turns that exception into sError.
        If Not Double.TryParse(sValor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValor) OrElse Double.IsNaN(dValor) OrElse Double.IsInfinity(dValor) Then
            ' The message shows the text after the comma swap. For "abc" it ends with abc, and the
            ' Catch in AltaModificacionArticuloModelo then adds the partial SQL. A Nothing
            ' argument yields no parseable text, so it throws here as well.
            Throw New FormatException("Valor numérico no válido: " & sValor)
        End If
        ' The checked text is returned, not dValor, so the literal keeps the caller's digits. An
        ' exponent form such as "1e3" passes the check and is written as "1e3".
        Return sValor
    End Function

End Class
