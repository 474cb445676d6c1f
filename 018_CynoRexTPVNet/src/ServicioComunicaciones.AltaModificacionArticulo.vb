' Writes one article to the Articulos table from a long list of loosely typed field values, either
' inserting a new row or overwriting the row that has the given article code. Each value is turned
' into SQL text by hand before anything runs: text is quoted, numbers pass through NumeroSQL,
' dates are rewritten day-first for CONVERT, flags become 0 or 1, and missing values become NULL
' or 0. The three picture arguments are the exception, because they leave named placeholders in
' the text and raise local flags. Once the text is complete, those flags choose the route: with
' any picture, a connection is opened for this statement alone and the bytes are bound as
' parameters, and without one the text is passed to VGSQL. Building must finish before execution
' starts, since the flags it sets decide both the route and the parameters.
Imports System.Windows.Forms
Imports System.ServiceProcess
Imports System.Threading
Imports System.Web
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Checksums
Imports System.Net.Mail
Imports CynoRex.Helpers


Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Adds (bAlta True) or updates (bAlta False) one row of Articulos. In both cases the whole
    ''' row is written from the arguments. Arguments are untyped, and DBNull.Value stands for
    ''' "no value". Nothing is thrown to the caller. Any failure while building or running the
    ''' statement is reported through sError as the exception message followed by the SQL text.
    ''' sError is only assigned on failure, so the caller should clear it before the call.
    ''' </summary>
    Public Shared Sub AltaModificacionArticulo(ByVal bAlta As Object, _
                                              ByVal CodigoDeArticulo As Object, _
                                              ByVal Descripcion As Object, _
                                              ByVal Familia As Object, _
                                              ByVal Subfamilia As Object, _
                                              ByVal Fabricante As Object, _
                                              ByVal Marca As Object, _
                                              ByVal Temporada As Object, _
                                              ByVal IdMatriz As Object, _
                                              ByVal Modelo As Object, _
                                              ByVal Color As Object, _
                                              ByVal Talla As Object, _
                                              ByVal PrecioCosteReal As Object, _
                                              ByVal PrecioCosteMedio As Object, _
                                              ByVal PrecioCosteStandard As Object, _
                                              ByVal TipoIva As Object, _
                                              ByVal StockMinimo As Object, _
                                              ByVal UnidadDeMedida As Object, _
                                              ByVal TratarStock As Object, _
                                              ByVal ProveedorHabitual As Object, _
                                              ByVal CantidadPteServir As Object, _
                                              ByVal CantidadPteRecibir As Object, _
                                              ByVal Peso As Object, _
                                              ByVal FechaAlta As Object, _
                                              ByVal FechaBaja As Object, _
                                              ByVal CantidadPorCaja As Object, _
                                              ByVal Ubicacion As Object, _
                                              ByVal CodigoBarras_ean13 As Object, _
                                              ByVal CodigoArticuloDelProveedor As Object, _
                                              ByVal DescripcionTecnica As Object, _
                                              ByVal DescripcionAbreviada As Object, _
                                              ByVal Imagen As Object, _
                                              ByVal Imagen1 As Object, _
                                              ByVal Imagen2 As Object, _
                                              ByVal OcultarEnVentas As Object, _
                                              ByVal CantidadBaseDeFabricacion As Object, _
                                              ByVal FechaCalculoDelCoste As Object, _
                                              ByVal CosteCalculado As Object, _
                                              ByVal ControlParlotserie As Object, _
                                              ByVal Garantia As Object, _
                                              ByVal CantidadPorPalet As Object, _
                                              ByVal NoEtiqueta As Object, _
                                              ByVal Obsoleto As Object, _
                                              ByVal OcultarEnCompras As Object, _
                                              ByVal EnInternet As Object, _
                                              ByVal Margen As Object, _
                                              ByVal TipoMargen As Object, _
                                              ByVal Redondeo As Object, _
                                              ByVal EnEscaparate As Object, _
                                              ByVal Novedad As Object, _
                                              ByVal TipoEtiqueta As Object, _
                                              ByVal Descatalogado As Object, _
                                              ByVal FechaDescatalogado As Object, _
                                              ByVal TipoReparto As Object, _
                                              ByVal CodigoReparto As Object, _
                                              ByVal FechaUltimaModificacionImagen1 As Object, _
                                              ByVal FechaUltimaModificacionImagen2 As Object, _
                                              ByVal FechaUltimaModificacionImagen3 As Object, _
                                              ByVal DevolucionACentral As Object, _
                                              ByVal OcultarEnTPV As Object, _
                                              ByVal TipoIvaTienda As Object, _
                                              ByVal TipoTienda As Object, _
                                              ByVal FechaNovedad As Object, _
                                              ByVal CantidadPorCajaDistribucion As Object, _
                                              ByVal CantidadPorCajaCompras As Object, _
                                              ByVal TratamientoPeso As Object, _
                                              ByVal ArticulosExtendidoFecha1 As Object, _
                                              ByVal ArticulosExtendidoFecha2 As Object, _
                                              ByVal ArticulosExtendidoFecha3 As Object, _
                                              ByVal ArticulosExtendidoObservaciones1 As Object, _
                                              ByVal ArticulosExtendidoObservaciones2 As Object, _
                                              ByVal ArticulosExtendidoObservaciones3 As Object, _
                                              ByVal ArticulosExtendidoNombre1 As Object, _
                                              ByVal ArticulosExtendidoNombre2 As Object, _
                                              ByVal ArticulosExtendidoNombre3 As Object, _
                                              ByVal ArticulosExtendidoNombreEx1 As Object, _
                                              ByVal ArticulosExtendidoNombreEx2 As Object, _
                                              ByVal ArticulosExtendidoNumerador1 As Object, _
                                              ByVal ArticulosExtendidoNumerador2 As Object, _
                                              ByVal ArticulosExtendidoNumerador3 As Object, _
                                              ByVal ArticulosExtendidoAcumulado1 As Object, _
                                              ByVal ArticulosExtendidoAcumulado2 As Object, _
                                              ByVal ArticulosExtendidoAcumulado3 As Object, _
                                              ByVal ArticulosExtendidoBooleano1 As Object, _
                                              ByVal ArticulosExtendidoBooleano2 As Object, _
                                              ByVal ArticulosExtendidoBooleano3 As Object, _
                                              ByVal IdOfertaProveedorHabitual As Object, _
                                              ByVal CodigoBarras_ean13_Secundario As Object, _
                                              ByVal AlmacenReposicion As Object, _
                                              ByVal CantidadMinimaCompras As Object, _
                                              ByVal ArticulosExtendidoHtml1 As Object, _
                                              ByVal ArticulosExtendidoHtml2 As Object, _
                                              ByVal ArticulosExtendidoHtml3 As Object, _
                                              ByVal ArticulosExtendidoHtml4 As Object, _
                                              ByVal ArticulosExtendidoHtml5 As Object, _
                                              ByVal ArticulosExtendidoHtml6 As Object, _
                                              ByVal ArticulosExtendidoHtml7 As Object, _
                                              ByVal ArticulosExtendidoHtml8 As Object, _
                                              ByVal ArticulosExtendidoHtml9 As Object, _
                                              ByVal ArticulosExtendidoHtml10 As Object, _
                                              ByVal ArticulosExtendidoHtml11 As Object, _
                                              ByVal ArticulosExtendidoHtml12 As Object, _
                                              ByVal ArticulosExtendidoHtml13 As Object, _
                                              ByVal ArticulosExtendidoHtml14 As Object, _
                                              ByVal ArticulosExtendidoHtml15 As Object, _
                                              ByVal ArticulosExtendidoHtml16 As Object, _
                                              ByVal ArticulosExtendidoHtml17 As Object, _
                                              ByVal ArticulosExtendidoHtml18 As Object, _
                                              ByVal CantidadMinimaComprasTiendas As Object, _
                                              ByRef sError As String)


        ' Each flag records whether the matching picture placeholder was written into sSQL. It
        ' decides both which execution path runs and which parameters are attached.
        Dim sSQL As String = ""
        ' These flags are locals and start False on every call. A call whose three picture
        ' arguments are all DBNull leaves them False, and the finished statement then goes down
        ' the VGSQL path at the end of the method.
        Dim bImagen As Boolean = False
        Dim bImagen1 As Boolean = False
        Dim bImagen2 As Boolean = False

        ' One outer Try covers both building and running the statement. The picture path below has
        ' its own Try blocks, so its failures are handled there and never reach the outer handler.
        ' Either way, sError receives the same kind of message.
        Try


            ' bAlta arrives untyped, so it is converted to Boolean here. A value that cannot
            ' convert throws before any SQL is built.
            If CType(bAlta, Boolean) = True Then
                ' The column list names every column this method writes, including the three
                ' picture columns, so an insert always supplies a value for each of them, even if
                ' that value is only NULL or 0. Columns of Articulos outside this list receive
                ' whatever the table itself provides when no value is given.
                sSQL = " INSERT INTO Articulos (CodigoDeArticulo,Descripcion,Familia,Subfamilia,Fabricante,Marca,Temporada,IdMatriz,Modelo,Color,Talla,"
                sSQL &= "PrecioCosteReal,PrecioCosteMedio,PrecioCosteStandard,TipoIva,StockMinimo,UnidadDeMedida,TratarStock,ProveedorHabitual,CantidadPteServir,"
                sSQL &= "CantidadPteRecibir,Peso,FechaAlta,FechaBaja,CantidadPorCaja,Ubicacion,CodigoBarras_ean13,CodigoArticuloDelProveedor,"
                sSQL &= "DescripcionTecnica,DescripcionAbreviada,Imagen,Imagen1,Imagen2,OcultarEnVentas,CantidadBaseDeFabricacion,FechaCalculoDelCoste,CosteCalculado,"
                sSQL &= "ControlParlotserie,Garantia,CantidadPorPalet,NoEtiqueta,Obsoleto,OcultarEnCompras,EnInternet,Margen,TipoMargen,Redondeo,EnEscaparate,"
                sSQL &= "Novedad,TipoEtiqueta,Descatalogado,FechaDescatalogado,TipoReparto,CodigoReparto,"
                sSQL &= "FechaUltimaModificacionImagen1,FechaUltimaModificacionImagen2,FechaUltimaModificacionImagen3,DevolucionACentral,OcultarEnTPV,TipoIvaTienda,"
                sSQL &= "TipoTienda,FechaNovedad,CantidadPorCajaDistribucion,CantidadPorCajaCompras,TratamientoPeso,ArticulosExtendidoFecha1,ArticulosExtendidoFecha2,"
                sSQL &= "ArticulosExtendidoFecha3,ArticulosExtendidoObservaciones1,ArticulosExtendidoObservaciones2,ArticulosExtendidoObservaciones3,"
                sSQL &= "ArticulosExtendidoNombre1,ArticulosExtendidoNombre2,ArticulosExtendidoNombre3,ArticulosExtendidoNombreEx1,ArticulosExtendidoNombreEx2,"
                sSQL &= "ArticulosExtendidoNumerador1,ArticulosExtendidoNumerador2,ArticulosExtendidoNumerador3,ArticulosExtendidoAcumulado1,"
                sSQL &= "ArticulosExtendidoAcumulado2,ArticulosExtendidoAcumulado3,ArticulosExtendidoBooleano1,ArticulosExtendidoBooleano2,ArticulosExtendidoBooleano3,"
                sSQL &= "IdOfertaProveedorHabitual,CodigoBarras_ean13_Secundario,AlmacenReposicion,CantidadMinimaCompras,ArticulosExtendidoHtml1,"
                sSQL &= "ArticulosExtendidoHtml2,ArticulosExtendidoHtml3,ArticulosExtendidoHtml4,ArticulosExtendidoHtml5,ArticulosExtendidoHtml6,"
                sSQL &= "ArticulosExtendidoHtml7,ArticulosExtendidoHtml8,ArticulosExtendidoHtml9,ArticulosExtendidoHtml10,ArticulosExtendidoHtml11,"
                sSQL &= "ArticulosExtendidoHtml12,ArticulosExtendidoHtml13,ArticulosExtendidoHtml14,ArticulosExtendidoHtml15,ArticulosExtendidoHtml16,"
                ' The list is closed with a parenthesis, and VALUES( is appended with no space
                ' between them, which SQL Server parses without complaint.
                sSQL &= "ArticulosExtendidoHtml17,ArticulosExtendidoHtml18,CantidadMinimaComprasTiendas)"
                ' Values are positional. Each block below must stay in the same order as the
                ' column list above, and adding or removing a column means changing both
                ' places. Every value ends with a comma except the last one, which closes the
                ' list.
                sSQL &= "VALUES("
                ' The article code follows the ordinary text rule here. A DBNull code is written
                ' as NULL, and the database decides whether it accepts a row without a code; a
                ' refusal comes back as an execution error in sError.
                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Text values are written as N'' literals, with each single quote doubled.
                    ' For example, it's becomes N'it''s'.
                    sSQL &= "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If
                ' Only DBNull counts as missing for this column. An empty string is not DBNull, so
                ' it is stored as N'' rather than NULL. The empty-to-NULL rule applies only to
                ' IdMatriz, TipoReparto and CodigoReparto.
                If Descripcion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' The N prefix makes SQL Server read the literal as Unicode text, so accented
                    ' letters and other characters outside the database code page reach an
                    ' nvarchar column unchanged.
                    sSQL &= "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If Familia Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Replace converts its argument to a string first, so a number passed for a
                    ' text column is stored as text. For example, a Familia of 12 enters the list
                    ' as N'12',.
                    sSQL &= "N'" & Replace(Familia, "'", "''") & "',"
                End If
                If Subfamilia Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Subfamilia, "'", "''") & "',"
                End If
                If Fabricante Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Fabricante, "'", "''") & "',"
                End If
                ' Marca, Temporada and the later text blocks repeat the same pattern. Only the
                ' position differs from block to block, and that position is the only thing that
                ' ties each block to its name in the column list.
                If Marca Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Marca, "'", "''") & "',"
                End If
                If Temporada Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Temporada, "'", "''") & "',"
                End If
                ' An empty string is stored as NULL here, the same as DBNull. OrElse makes
                ' sure the comparison with "" only runs when the value is not DBNull.
                ' TipoReparto and CodigoReparto follow the same rule.
                If IdMatriz Is DBNull.Value OrElse IdMatriz = "" Then
                    sSQL &= "null,"
                Else
                    ' OrElse has already ruled out both DBNull and the empty string, so only real
                    ' text reaches this branch. A single space is not empty, so it is stored as N'
                    ' ' and not as NULL.
                    sSQL &= "N'" & Replace(IdMatriz, "'", "''") & "',"
                End If
                ' On insert, Modelo follows the ordinary rule, and a DBNull value becomes NULL.
                ' Only the update path treats Modelo differently.
                If Modelo Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If Color Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Color, "'", "''") & "',"
                End If
                If Talla Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Talla, "'", "''") & "',"
                End If
                ' Numbers are not quoted. The text that NumeroSQL returns is placed bare between
                ' commas, so a cost of 12.5 enters the list as 12.5, and the server reads it as a
                ' number rather than as text.
                If PrecioCosteReal Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(PrecioCosteReal) & ","
                End If
                If PrecioCosteMedio Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(PrecioCosteMedio) & ","
                End If
                If PrecioCosteStandard Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(PrecioCosteStandard) & ","
                End If
                ' TipoIva is written as quoted text, not through NumeroSQL, whatever type the
                ' argument has. A rate passed as the number 21 is therefore stored as N'21'.
                If TipoIva Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoIva, "'", "''") & "',"
                End If
                ' For numeric columns, only DBNull becomes NULL. Zero is a real value and is
                ' written as 0, so passing 0 and passing DBNull store different things.
                If StockMinimo Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(StockMinimo) & ","
                End If
                If UnidadDeMedida Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(UnidadDeMedida, "'", "''") & "',"
                End If
                ' For flag columns, a missing value is written as 0, not NULL, so this method
                ' never leaves these columns NULL. IIf reads the argument as a Boolean: True
                ' gives "1" and False gives "0". A value that cannot convert to Boolean
                ' throws.
                If TratarStock Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    ' IIf turns the argument into a Boolean under the usual Visual Basic rules:
                    ' True and any nonzero number give 1, while False and 0 give 0. For example, a
                    ' flag of -1 or 5 is written as 1. CType then turns the boxed Integer into the
                    ' text "1" or "0".
                    sSQL &= CType(IIf(TratarStock, 1, 0), String) & ","
                End If
                ' ProveedorHabitual goes through NumeroSQL and is written unquoted, as are
                ' AlmacenReposicion and IdOfertaProveedorHabitual further on. Codes such as
                ' Familia or Marca, by contrast, are quoted text.
                If ProveedorHabitual Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ProveedorHabitual) & ","
                End If
                If CantidadPteServir Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadPteServir) & ","
                End If
                If CantidadPteRecibir Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadPteRecibir) & ","
                End If
                If Peso Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(Peso) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Dates take a round trip through text. Replace turns the value into a
                    ' string. CType then parses that string back to a Date with the current
                    ' culture, so the argument must be a Date or a string in that culture's
                    ' date format, or the conversion throws. Format writes day before month,
                    ' and CONVERT style 103 tells the server to read day before month. So day
                    ' 3 of month 4 goes out as '03/04/…' and is not read back as day 4 of
                    ' month 3. Fractions of a second are dropped by the format string.
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaAlta, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                ' FechaBaja uses the same day-first round trip. A Date whose time is midnight
                ' still carries a time part in the text, 00:00:00, so the stored value keeps
                ' exactly that time.
                If FechaBaja Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' For example, day 5 of month 3 at 14:07:09 produces CONVERT(Datetime,'05/03/
                    ' followed by the four-digit year and 14:07:09',103). Day and month are padded
                    ' to two digits, which style 103 reads back correctly.
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaBaja, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CantidadPorCaja Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadPorCaja) & ","
                End If
                If Ubicacion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Ubicacion, "'", "''") & "',"
                End If
                If CodigoBarras_ean13 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' A barcode passed as a string keeps any leading zeros, because it is quoted
                    ' rather than converted to a number.
                    sSQL &= "N'" & Replace(CodigoBarras_ean13, "'", "''") & "',"
                End If
                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CodigoArticuloDelProveedor, "'", "''") & "',"
                End If
                If DescripcionTecnica Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' No length limit is applied here, unlike DescripcionAbreviada just below. Any
                    ' limit on this column comes from the column definition itself.
                    sSQL &= "N'" & Replace(DescripcionTecnica, "'", "''") & "',"
                End If
                If DescripcionAbreviada Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Only the first 25 characters are kept; shorter text is stored whole. The
                    ' cut happens before quotes are doubled. A quote inside those 25
                    ' characters makes the literal longer, but the stored value still has at
                    ' most 25 characters, because each '' is read back as one.
                    sSQL &= "N'" & Replace(Mid(DescripcionAbreviada, 1, 25), "'", "''") & "',"
                End If
                If Imagen Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' The picture bytes are not put in the text. Instead a placeholder is
                    ' written and bImagen is raised, so a parameter of exactly this name is
                    ' attached before execution. Renaming one side without the other breaks
                    ' the statement.
                    sSQL &= "@Imagen,"
                    ' The flag is set in the same branch that writes the placeholder, so the
                    ' placeholder and its parameter stay in step. A placeholder written without
                    ' its flag would leave @Imagen undeclared when the statement runs.
                    bImagen = True
                End If
                ' Imagen1 and Imagen2 follow the Imagen pattern, each with its own placeholder and
                ' flag, so any combination of the three pictures can be present. For example, if
                ' only Imagen2 is given, the list gains null,null,@Imagen2, and exactly one
                ' parameter is attached later.
                If Imagen1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "@Imagen1,"
                    bImagen1 = True
                End If
                If Imagen2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "@Imagen2,"
                    bImagen2 = True
                End If
                If OcultarEnVentas Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(OcultarEnVentas, 1, 0), String) & ","
                End If
                If CantidadBaseDeFabricacion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadBaseDeFabricacion) & ","
                End If
                ' FechaCalculoDelCoste and CosteCalculado are separate arguments, and nothing here
                ' ties them together. A cost can be stored with a NULL date, or a date with a NULL
                ' cost.
                If FechaCalculoDelCoste Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaCalculoDelCoste, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CosteCalculado Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CosteCalculado) & ","
                End If
                ' ControlParlotserie is a flag column. It follows the 0-or-1 rule and does not go
                ' through NumeroSQL.
                If ControlParlotserie Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(ControlParlotserie, 1, 0), String) & ","
                End If
                If Garantia Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(Garantia) & ","
                End If
                If CantidadPorPalet Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadPorPalet) & ","
                End If
                ' NoEtiqueta, Obsoleto, OcultarEnCompras and EnInternet are four consecutive
                ' flags. When all four are DBNull, the VALUES list gains 0,0,0,0, at this point.
                If NoEtiqueta Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(NoEtiqueta, 1, 0), String) & ","
                End If
                If Obsoleto Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(Obsoleto, 1, 0), String) & ","
                End If
                If OcultarEnCompras Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(OcultarEnCompras, 1, 0), String) & ","
                End If
                If EnInternet Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(EnInternet, 1, 0), String) & ","
                End If

                ' Margen is numeric, while TipoMargen, right after it, is quoted text. The two are
                ' written independently, and no check links a margin to its type.
                If Margen Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(Margen) & ","
                End If

                If TipoMargen Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoMargen, "'", "''") & "',"
                End If

                ' Redondeo goes through NumeroSQL like the other numbers, so its value is stored
                ' as given; this method applies no rounding to any column.
                If Redondeo Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(Redondeo) & ","
                End If
                If EnEscaparate Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(EnEscaparate, 1, 0), String) & ","
                End If
                If Novedad Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(Novedad, 1, 0), String) & ","
                End If
                ' TipoEtiqueta is text even though it sits between two flag columns, so a value of
                ' 1 is stored as N'1' and not as the number 1.
                If TipoEtiqueta Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoEtiqueta, "'", "''") & "',"
                End If
                If Descatalogado Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(Descatalogado, 1, 0), String) & ","
                End If
                ' FechaDescatalogado is independent of the Descatalogado flag above, and neither
                ' one requires the other. A row can have Descatalogado at 1 with a NULL date, or a
                ' date with the flag at 0.
                If FechaDescatalogado Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaDescatalogado, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If TipoReparto Is DBNull.Value OrElse TipoReparto = "" Then
                    sSQL &= "null,"
                Else
                    ' Example: a TipoReparto of "" gives null, while " " gives N' '. Only the
                    ' exact empty string is treated as missing.
                    sSQL &= "N'" & Replace(TipoReparto, "'", "''") & "',"
                End If
                If CodigoReparto Is DBNull.Value OrElse CodigoReparto = "" Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CodigoReparto, "'", "''") & "',"
                End If
                ' The three image-change dates are written independently of the picture arguments.
                ' No check pairs a date with a picture, so a date can be stored next to a NULL
                ' picture.
                If FechaUltimaModificacionImagen1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaUltimaModificacionImagen1, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If

                If FechaUltimaModificacionImagen2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaUltimaModificacionImagen2, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaUltimaModificacionImagen3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaUltimaModificacionImagen3, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If DevolucionACentral Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(DevolucionACentral, 1, 0), String) & ","
                End If
                If OcultarEnTPV Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(OcultarEnTPV, 1, 0), String) & ","
                End If
                ' TipoIvaTienda is quoted text, the same as TipoIva, so both keep the caller's
                ' text with its quotes doubled.
                If TipoIvaTienda Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoIvaTienda, "'", "''") & "',"
                End If
                If TipoTienda Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoTienda, "'", "''") & "',"
                End If
                ' FechaNovedad and the Novedad flag are written separately. Setting Novedad to
                ' True does not fill in this date.
                If FechaNovedad Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(FechaNovedad, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CantidadPorCajaDistribucion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadPorCajaDistribucion) & ","
                End If
                If CantidadPorCajaCompras Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadPorCajaCompras) & ","
                End If
                ' TratamientoPeso is a flag, while Peso earlier in the list is a number. A weight
                ' passed here by mistake would be read as a Boolean, so any nonzero weight would
                ' be stored as 1.
                If TratamientoPeso Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(TratamientoPeso, 1, 0), String) & ","
                End If
                ' The three extended dates use the same day-first conversion as FechaAlta. A
                ' string argument must be a date that the current culture can parse; otherwise
                ' CType throws, and the outer handler reports the statement as far as it was
                ' built.
                If ArticulosExtendidoFecha1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(ArticulosExtendidoFecha1, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If ArticulosExtendidoFecha2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(ArticulosExtendidoFecha2, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If ArticulosExtendidoFecha3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & Format(CType(Replace(ArticulosExtendidoFecha3, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                ' The Observaciones, Nombre and NombreEx values are free text. A value with
                ' several quotes, such as l'eau d'ici, becomes N'l''eau d''ici', and the server
                ' stores the original text with single quotes.
                If ArticulosExtendidoObservaciones1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoObservaciones1, "'", "''") & "',"
                End If
                If ArticulosExtendidoObservaciones2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoObservaciones2, "'", "''") & "',"
                End If
                If ArticulosExtendidoObservaciones3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoObservaciones3, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoNombre1, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoNombre2, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoNombre3, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombreEx1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoNombreEx1, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombreEx2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoNombreEx2, "'", "''") & "',"
                End If
                ' Numerador and Acumulado values are bare numbers from NumeroSQL. A DBNull becomes
                ' NULL and not 0, so such a column is stored as missing rather than as zero.
                If ArticulosExtendidoNumerador1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ArticulosExtendidoNumerador1) & ","
                End If
                If ArticulosExtendidoNumerador2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ArticulosExtendidoNumerador2) & ","
                End If
                If ArticulosExtendidoNumerador3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ArticulosExtendidoNumerador3) & ","
                End If
                If ArticulosExtendidoAcumulado1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ArticulosExtendidoAcumulado1) & ","
                End If
                If ArticulosExtendidoAcumulado2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ArticulosExtendidoAcumulado2) & ","
                End If
                If ArticulosExtendidoAcumulado3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ArticulosExtendidoAcumulado3) & ","
                End If
                ' The three extended Booleans default to 0 like the other flags, so no combination
                ' of arguments leaves them NULL on insert.
                If ArticulosExtendidoBooleano1 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(ArticulosExtendidoBooleano1, 1, 0), String) & ","
                End If
                If ArticulosExtendidoBooleano2 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(ArticulosExtendidoBooleano2, 1, 0), String) & ","
                End If
                If ArticulosExtendidoBooleano3 Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= CType(IIf(ArticulosExtendidoBooleano3, 1, 0), String) & ","
                End If

                If IdOfertaProveedorHabitual Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(IdOfertaProveedorHabitual) & ","
                End If

                ' The secondary barcode is quoted text, like the main one. The code does not
                ' compare the two, so both may hold the same value.
                If CodigoBarras_ean13_Secundario Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CodigoBarras_ean13_Secundario, "'", "''") & "',"
                End If

                If AlmacenReposicion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(AlmacenReposicion) & ","
                End If

                ' CantidadMinimaCompras is numeric. CantidadMinimaComprasTiendas is a separate
                ' column that comes last in the list and closes it.
                If CantidadMinimaCompras Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(CantidadMinimaCompras) & ","
                End If

                ' HTML content needs no special handling in a T-SQL literal: angle brackets,
                ' double quotes and ampersands pass through unchanged, and only single quotes are
                ' doubled. Long HTML also makes sSQL long, and all of that text is repeated in
                ' sError when something fails.
                If ArticulosExtendidoHtml1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml1, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml2, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml3 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml3, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml4 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml4, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml5 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml5, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml6 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml6, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml7 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml7, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml8 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml8, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml9 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml9, "'", "''") & "',"
                End If

                If ArticulosExtendidoHtml10 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml10, "'", "''") & "',"
                End If
                ' Blocks 11 to 18 repeat the same pattern. They must still appear in the same
                ' order as ArticulosExtendidoHtml11 to ArticulosExtendidoHtml18 in the column
                ' list.
                If ArticulosExtendidoHtml11 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml11, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml12 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml12, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml13 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml13, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml14 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml14, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml15 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml15, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml16 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml16, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml17 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml17, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml18 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(ArticulosExtendidoHtml18, "'", "''") & "',"
                End If

                If CantidadMinimaComprasTiendas Is DBNull.Value Then
                    ' The last value closes the VALUES list with ")" instead of a comma.
                    sSQL &= "null)"
                Else
                    ' When a value is given, NumeroSQL supplies it and the closing parenthesis
                    ' follows directly, so the VALUES list is complete in both branches.
                    sSQL &= NumeroSQL(CantidadMinimaComprasTiendas) & ")"
                End If


            Else
                ' Every column except Modelo is always assigned. A DBNull argument therefore
                ' clears the stored value: text, number and date columns become NULL, and flag
                ' columns become 0. It does not leave the old value in place. The article code
                ' is never in the SET list; it only selects the row.
                sSQL = " UPDATE Articulos SET "
                ' Each SET assignment carries its column name, so unlike the insert the update
                ' does not depend on position. Still, every assignment except the last must end
                ' with a comma, or two assignments run together.
                If Descripcion Is DBNull.Value Then
                    sSQL &= "Descripcion=null,"
                Else
                    sSQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If Familia Is DBNull.Value Then
                    sSQL &= "Familia=null,"
                Else
                    sSQL &= "Familia=N'" & Replace(Familia, "'", "''") & "',"
                End If
                If Subfamilia Is DBNull.Value Then
                    sSQL &= "Subfamilia=null,"
                Else
                    sSQL &= "Subfamilia=N'" & Replace(Subfamilia, "'", "''") & "',"
                End If
                If Fabricante Is DBNull.Value Then
                    sSQL &= "Fabricante=null,"
                Else
                    sSQL &= "Fabricante=N'" & Replace(Fabricante, "'", "''") & "',"
                End If
                If Marca Is DBNull.Value Then
                    sSQL &= "Marca=null,"
                Else
                    sSQL &= "Marca=N'" & Replace(Marca, "'", "''") & "',"
                End If
                If Temporada Is DBNull.Value Then
                    sSQL &= "Temporada=null,"
                Else
                    sSQL &= "Temporada=N'" & Replace(Temporada, "'", "''") & "',"
                End If
                ' The update uses the same empty-to-NULL rule, so an empty IdMatriz clears the
                ' stored value to NULL.
                If IdMatriz Is DBNull.Value OrElse IdMatriz = "" Then
                    sSQL &= "IdMatriz=null,"
                Else
                    sSQL &= "IdMatriz=N'" & Replace(IdMatriz, "'", "''") & "',"
                End If
                ' Unlike the other columns, Modelo is written only when a value is given. With
                ' DBNull it is left out of the SET list, and the stored Modelo stays as it
                ' was.
                If Modelo IsNot DBNull.Value Then
                    ' An empty string is not DBNull, so it is written as Modelo=N'' and replaces
                    ' the stored value. Only DBNull keeps the old Modelo.
                    sSQL &= "Modelo=N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If Color Is DBNull.Value Then
                    sSQL &= "Color=null,"
                Else
                    sSQL &= "Color=N'" & Replace(Color, "'", "''") & "',"
                End If
                If Talla Is DBNull.Value Then
                    sSQL &= "Talla=null,"
                Else
                    sSQL &= "Talla=N'" & Replace(Talla, "'", "''") & "',"
                End If
                ' Numeric assignments use the same NumeroSQL text as the insert. With DBNull the
                ' column becomes NULL, so the previously stored price is not kept.
                If PrecioCosteReal Is DBNull.Value Then
                    sSQL &= "PrecioCosteReal=null,"
                Else
                    sSQL &= "PrecioCosteReal=" & NumeroSQL(PrecioCosteReal) & ","
                End If
                If PrecioCosteMedio Is DBNull.Value Then
                    sSQL &= "PrecioCosteMedio=null,"
                Else
                    sSQL &= "PrecioCosteMedio=" & NumeroSQL(PrecioCosteMedio) & ","
                End If
                If PrecioCosteStandard Is DBNull.Value Then
                    sSQL &= "PrecioCosteStandard=null,"
                Else
                    sSQL &= "PrecioCosteStandard=" & NumeroSQL(PrecioCosteStandard) & ","
                End If
                If TipoIva Is DBNull.Value Then
                    sSQL &= "TipoIva=null,"
                Else
                    sSQL &= "TipoIva=N'" & Replace(TipoIva, "'", "''") & "',"
                End If
                If StockMinimo Is DBNull.Value Then
                    sSQL &= "StockMinimo=null,"
                Else
                    sSQL &= "StockMinimo=" & NumeroSQL(StockMinimo) & ","
                End If
                If UnidadDeMedida Is DBNull.Value Then
                    sSQL &= "UnidadDeMedida=null,"
                Else
                    sSQL &= "UnidadDeMedida=N'" & Replace(UnidadDeMedida, "'", "''") & "',"
                End If
                ' For example, with TratarStock as DBNull the statement contains TratarStock=0, so
                ' a row that had this flag at 1 ends up at 0 after the update.
                If TratarStock Is DBNull.Value Then
                    sSQL &= "TratarStock=0,"
                Else
                    sSQL &= "TratarStock=" & CType(IIf(TratarStock, 1, 0), String) & ","
                End If
                If ProveedorHabitual Is DBNull.Value Then
                    sSQL &= "ProveedorHabitual=null,"
                Else
                    sSQL &= "ProveedorHabitual=" & NumeroSQL(ProveedorHabitual) & ","
                End If
                If CantidadPteServir Is DBNull.Value Then
                    sSQL &= "CantidadPteServir=null,"
                Else
                    sSQL &= "CantidadPteServir=" & NumeroSQL(CantidadPteServir) & ","
                End If
                If CantidadPteRecibir Is DBNull.Value Then
                    sSQL &= "CantidadPteRecibir=null,"
                Else
                    sSQL &= "CantidadPteRecibir=" & NumeroSQL(CantidadPteRecibir) & ","
                End If
                If Peso Is DBNull.Value Then
                    sSQL &= "Peso=null,"
                Else
                    sSQL &= "Peso=" & NumeroSQL(Peso) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL &= "FechaAlta=null,"
                Else
                    ' The date text is built exactly as on insert. The same culture rule applies
                    ' to a string argument, and the same day-first style reaches the server.
                    sSQL &= "FechaAlta=CONVERT(Datetime,'" & Format(CType(Replace(FechaAlta, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaBaja Is DBNull.Value Then
                    sSQL &= "FechaBaja=null,"
                Else
                    sSQL &= "FechaBaja=CONVERT(Datetime,'" & Format(CType(Replace(FechaBaja, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CantidadPorCaja Is DBNull.Value Then
                    sSQL &= "CantidadPorCaja=null,"
                Else
                    sSQL &= "CantidadPorCaja=" & NumeroSQL(CantidadPorCaja) & ","
                End If
                If Ubicacion Is DBNull.Value Then
                    sSQL &= "Ubicacion=null,"
                Else
                    sSQL &= "Ubicacion=N'" & Replace(Ubicacion, "'", "''") & "',"
                End If
                If CodigoBarras_ean13 Is DBNull.Value Then
                    sSQL &= "CodigoBarras_ean13=null,"
                Else
                    sSQL &= "CodigoBarras_ean13=N'" & Replace(CodigoBarras_ean13, "'", "''") & "',"
                End If
                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL &= "CodigoArticuloDelProveedor=null,"
                Else
                    sSQL &= "CodigoArticuloDelProveedor=N'" & Replace(CodigoArticuloDelProveedor, "'", "''") & "',"
                End If
                If DescripcionTecnica Is DBNull.Value Then
                    sSQL &= "DescripcionTecnica=null,"
                Else
                    sSQL &= "DescripcionTecnica=N'" & Replace(DescripcionTecnica, "'", "''") & "',"
                End If
                If DescripcionAbreviada Is DBNull.Value Then
                    sSQL &= "DescripcionAbreviada=null,"
                Else
                    ' The 25-character cut also applies on update, so an abbreviation longer than
                    ' that is stored as its first 25 characters.
                    sSQL &= "DescripcionAbreviada=N'" & Replace(Mid(DescripcionAbreviada, 1, 25), "'", "''") & "',"
                End If
                ' A DBNull picture writes Imagen=null and clears the stored picture. A caller that
                ' changes only other columns must still pass the current picture to keep it.
                If Imagen Is DBNull.Value Then
                    sSQL &= "Imagen=null,"
                Else
                    ' The placeholder sits inside the SET list. The parameter attached at
                    ' execution supplies the bytes for this assignment.
                    sSQL &= "Imagen=@Imagen,"
                    bImagen = True
                End If
                If Imagen1 Is DBNull.Value Then
                    sSQL &= "Imagen1=null,"
                Else
                    sSQL &= "Imagen1=@Imagen1,"
                    bImagen1 = True
                End If
                If Imagen2 Is DBNull.Value Then
                    sSQL &= "Imagen2=null,"
                Else
                    sSQL &= "Imagen2=@Imagen2,"
                    bImagen2 = True
                End If
                If OcultarEnVentas Is DBNull.Value Then
                    sSQL &= "OcultarEnVentas=0,"
                Else
                    sSQL &= "OcultarEnVentas=" & CType(IIf(OcultarEnVentas, 1, 0), String) & ","
                End If
                If CantidadBaseDeFabricacion Is DBNull.Value Then
                    sSQL &= "CantidadBaseDeFabricacion=null,"
                Else
                    sSQL &= "CantidadBaseDeFabricacion=" & NumeroSQL(CantidadBaseDeFabricacion) & ","
                End If
                If FechaCalculoDelCoste Is DBNull.Value Then
                    sSQL &= "FechaCalculoDelCoste=null,"
                Else
                    sSQL &= "FechaCalculoDelCoste=CONVERT(Datetime,'" & Format(CType(Replace(FechaCalculoDelCoste, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CosteCalculado Is DBNull.Value Then
                    sSQL &= "CosteCalculado=null,"
                Else
                    sSQL &= "CosteCalculado=" & NumeroSQL(CosteCalculado) & ","
                End If
                If ControlParlotserie Is DBNull.Value Then
                    sSQL &= "ControlParlotserie=0,"
                Else
                    sSQL &= "ControlParlotserie=" & CType(IIf(ControlParlotserie, 1, 0), String) & ","
                End If
                If Garantia Is DBNull.Value Then
                    sSQL &= "Garantia=null,"
                Else
                    sSQL &= "Garantia=" & NumeroSQL(Garantia) & ","
                End If
                If CantidadPorPalet Is DBNull.Value Then
                    sSQL &= "CantidadPorPalet=null,"
                Else
                    sSQL &= "CantidadPorPalet=" & NumeroSQL(CantidadPorPalet) & ","
                End If
                If NoEtiqueta Is DBNull.Value Then
                    sSQL &= "NoEtiqueta=0,"
                Else
                    sSQL &= "NoEtiqueta=" & CType(IIf(NoEtiqueta, 1, 0), String) & ","
                End If
                If Obsoleto Is DBNull.Value Then
                    sSQL &= "Obsoleto=0,"
                Else
                    sSQL &= "Obsoleto=" & CType(IIf(Obsoleto, 1, 0), String) & ","
                End If
                If OcultarEnCompras Is DBNull.Value Then
                    sSQL &= "OcultarEnCompras=0,"
                Else
                    sSQL &= "OcultarEnCompras=" & CType(IIf(OcultarEnCompras, 1, 0), String) & ","
                End If
                If EnInternet Is DBNull.Value Then
                    sSQL &= "EnInternet=0,"
                Else
                    sSQL &= "EnInternet=" & CType(IIf(EnInternet, 1, 0), String) & ","
                End If

                If Margen Is DBNull.Value Then
                    sSQL &= "Margen=null,"
                Else
                    sSQL &= "Margen=" & NumeroSQL(Margen) & ","
                End If
                If TipoMargen Is DBNull.Value Then
                    sSQL &= "TipoMargen=null,"
                Else
                    sSQL &= "TipoMargen=N'" & Replace(TipoMargen, "'", "''") & "',"
                End If

                If Redondeo Is DBNull.Value Then
                    sSQL &= "Redondeo=null,"
                Else
                    sSQL &= "Redondeo=" & NumeroSQL(Redondeo) & ","
                End If

                ' EnEscaparate and Novedad are reset to 0 when DBNull is passed, the same as every
                ' other flag on update.
                If EnEscaparate Is DBNull.Value Then
                    sSQL &= "EnEscaparate=0,"
                Else
                    sSQL &= "EnEscaparate=" & CType(IIf(EnEscaparate, 1, 0), String) & ","
                End If
                If Novedad Is DBNull.Value Then
                    sSQL &= "Novedad=0,"
                Else
                    sSQL &= "Novedad=" & CType(IIf(Novedad, 1, 0), String) & ","
                End If
                If TipoEtiqueta Is DBNull.Value Then
                    sSQL &= "TipoEtiqueta=null,"
                Else
                    sSQL &= "TipoEtiqueta=N'" & Replace(TipoEtiqueta, "'", "''") & "',"
                End If
                ' Descatalogado and FechaDescatalogado are assigned separately here as well.
                ' Clearing the flag with DBNull does not clear the date, and clearing the date
                ' does not clear the flag.
                If Descatalogado Is DBNull.Value Then
                    sSQL &= "Descatalogado=0,"
                Else
                    sSQL &= "Descatalogado=" & CType(IIf(Descatalogado, 1, 0), String) & ","
                End If
                If FechaDescatalogado Is DBNull.Value Then
                    sSQL &= "FechaDescatalogado=null,"
                Else
                    sSQL &= "FechaDescatalogado=CONVERT(Datetime,'" & Format(CType(Replace(FechaDescatalogado, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                ' On update, an empty TipoReparto or CodigoReparto clears the stored value to
                ' NULL, the same as DBNull.
                If TipoReparto Is DBNull.Value OrElse TipoReparto = "" Then
                    sSQL &= "TipoReparto=null,"
                Else
                    sSQL &= "TipoReparto=N'" & Replace(TipoReparto, "'", "''") & "',"
                End If
                If CodigoReparto Is DBNull.Value OrElse CodigoReparto = "" Then
                    sSQL &= "CodigoReparto=null,"
                Else
                    sSQL &= "CodigoReparto=N'" & Replace(CodigoReparto, "'", "''") & "',"
                End If
                If FechaUltimaModificacionImagen1 Is DBNull.Value Then
                    sSQL &= "FechaUltimaModificacionImagen1=null,"
                Else
                    sSQL &= "FechaUltimaModificacionImagen1=CONVERT(Datetime,'" & Format(CType(Replace(FechaUltimaModificacionImagen1, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaUltimaModificacionImagen2 Is DBNull.Value Then
                    sSQL &= "FechaUltimaModificacionImagen2=null,"
                Else
                    sSQL &= "FechaUltimaModificacionImagen2=CONVERT(Datetime,'" & Format(CType(Replace(FechaUltimaModificacionImagen2, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If FechaUltimaModificacionImagen3 Is DBNull.Value Then
                    sSQL &= "FechaUltimaModificacionImagen3=null,"
                Else
                    sSQL &= "FechaUltimaModificacionImagen3=CONVERT(Datetime,'" & Format(CType(Replace(FechaUltimaModificacionImagen3, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If DevolucionACentral Is DBNull.Value Then
                    sSQL &= "DevolucionACentral=0,"
                Else
                    sSQL &= "DevolucionACentral=" & CType(IIf(DevolucionACentral, 1, 0), String) & ","
                End If
                If OcultarEnTPV Is DBNull.Value Then
                    sSQL &= "OcultarEnTPV=0,"
                Else
                    sSQL &= "OcultarEnTPV=" & CType(IIf(OcultarEnTPV, 1, 0), String) & ","
                End If
                If TipoIvaTienda Is DBNull.Value Then
                    sSQL &= "TipoIvaTienda=null,"
                Else
                    sSQL &= "TipoIvaTienda=N'" & Replace(TipoIvaTienda, "'", "''") & "',"
                End If
                If TipoTienda Is DBNull.Value Then
                    sSQL &= "TipoTienda=null,"
                Else
                    sSQL &= "TipoTienda=N'" & Replace(TipoTienda, "'", "''") & "',"
                End If
                ' FechaNovedad is set only from its own argument. Changing Novedad in the same
                ' call does not touch it.
                If FechaNovedad Is DBNull.Value Then
                    sSQL &= "FechaNovedad=null,"
                Else
                    sSQL &= "FechaNovedad=CONVERT(Datetime,'" & Format(CType(Replace(FechaNovedad, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If CantidadPorCajaDistribucion Is DBNull.Value Then
                    sSQL &= "CantidadPorCajaDistribucion=null,"
                Else
                    sSQL &= "CantidadPorCajaDistribucion=" & NumeroSQL(CantidadPorCajaDistribucion) & ","
                End If
                If CantidadPorCajaCompras Is DBNull.Value Then
                    sSQL &= "CantidadPorCajaCompras=null,"
                Else
                    sSQL &= "CantidadPorCajaCompras=" & NumeroSQL(CantidadPorCajaCompras) & ","
                End If
                ' TratamientoPeso is a 0-or-1 flag on update too. Any nonzero argument is written
                ' as 1.
                If TratamientoPeso Is DBNull.Value Then
                    sSQL &= "TratamientoPeso=0,"
                Else
                    sSQL &= "TratamientoPeso=" & CType(IIf(TratamientoPeso, 1, 0), String) & ","
                End If
                If ArticulosExtendidoFecha1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoFecha1=null,"
                Else
                    sSQL &= "ArticulosExtendidoFecha1=CONVERT(Datetime,'" & Format(CType(Replace(ArticulosExtendidoFecha1, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If ArticulosExtendidoFecha2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoFecha2=null,"
                Else
                    sSQL &= "ArticulosExtendidoFecha2=CONVERT(Datetime,'" & Format(CType(Replace(ArticulosExtendidoFecha2, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If ArticulosExtendidoFecha3 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoFecha3=null,"
                Else
                    sSQL &= "ArticulosExtendidoFecha3=CONVERT(Datetime,'" & Format(CType(Replace(ArticulosExtendidoFecha3, "'", "''"), Date), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If ArticulosExtendidoObservaciones1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoObservaciones1=null,"
                Else
                    sSQL &= "ArticulosExtendidoObservaciones1=N'" & Replace(ArticulosExtendidoObservaciones1, "'", "''") & "',"
                End If
                If ArticulosExtendidoObservaciones2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoObservaciones2=null,"
                Else
                    sSQL &= "ArticulosExtendidoObservaciones2=N'" & Replace(ArticulosExtendidoObservaciones2, "'", "''") & "',"
                End If
                If ArticulosExtendidoObservaciones3 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoObservaciones3=null,"
                Else
                    sSQL &= "ArticulosExtendidoObservaciones3=N'" & Replace(ArticulosExtendidoObservaciones3, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNombre1=null,"
                Else
                    sSQL &= "ArticulosExtendidoNombre1=N'" & Replace(ArticulosExtendidoNombre1, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNombre2=null,"
                Else
                    sSQL &= "ArticulosExtendidoNombre2=N'" & Replace(ArticulosExtendidoNombre2, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombre3 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNombre3=null,"
                Else
                    sSQL &= "ArticulosExtendidoNombre3=N'" & Replace(ArticulosExtendidoNombre3, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombreEx1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNombreEx1=null,"
                Else
                    sSQL &= "ArticulosExtendidoNombreEx1=N'" & Replace(ArticulosExtendidoNombreEx1, "'", "''") & "',"
                End If
                If ArticulosExtendidoNombreEx2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNombreEx2=null,"
                Else
                    sSQL &= "ArticulosExtendidoNombreEx2=N'" & Replace(ArticulosExtendidoNombreEx2, "'", "''") & "',"
                End If
                ' The extended numbers, Booleans and texts below follow the insert rules one for
                ' one. The same argument therefore produces the same stored value whether it
                ' arrives through an insert or an update.
                If ArticulosExtendidoNumerador1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNumerador1=null,"
                Else
                    sSQL &= "ArticulosExtendidoNumerador1=" & NumeroSQL(ArticulosExtendidoNumerador1) & ","
                End If
                If ArticulosExtendidoNumerador2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNumerador2=null,"
                Else
                    sSQL &= "ArticulosExtendidoNumerador2=" & NumeroSQL(ArticulosExtendidoNumerador2) & ","
                End If
                If ArticulosExtendidoNumerador3 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoNumerador3=null,"
                Else
                    sSQL &= "ArticulosExtendidoNumerador3=" & NumeroSQL(ArticulosExtendidoNumerador3) & ","
                End If
                If ArticulosExtendidoAcumulado1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoAcumulado1=null,"
                Else
                    sSQL &= "ArticulosExtendidoAcumulado1=" & NumeroSQL(ArticulosExtendidoAcumulado1) & ","
                End If
                If ArticulosExtendidoAcumulado2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoAcumulado2=null,"
                Else
                    sSQL &= "ArticulosExtendidoAcumulado2=" & NumeroSQL(ArticulosExtendidoAcumulado2) & ","
                End If
                If ArticulosExtendidoAcumulado3 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoAcumulado3=null,"
                Else
                    sSQL &= "ArticulosExtendidoAcumulado3=" & NumeroSQL(ArticulosExtendidoAcumulado3) & ","
                End If
                If ArticulosExtendidoBooleano1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoBooleano1=0,"
                Else
                    sSQL &= "ArticulosExtendidoBooleano1=" & CType(IIf(ArticulosExtendidoBooleano1, 1, 0), String) & ","
                End If
                If ArticulosExtendidoBooleano2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoBooleano2=0,"
                Else
                    sSQL &= "ArticulosExtendidoBooleano2=" & CType(IIf(ArticulosExtendidoBooleano2, 1, 0), String) & ","
                End If
                If ArticulosExtendidoBooleano3 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoBooleano3=0,"
                Else
                    sSQL &= "ArticulosExtendidoBooleano3=" & CType(IIf(ArticulosExtendidoBooleano3, 1, 0), String) & ","
                End If
                If IdOfertaProveedorHabitual Is DBNull.Value Then
                    sSQL &= "IdOfertaProveedorHabitual=null,"
                Else
                    sSQL &= "IdOfertaProveedorHabitual=" & NumeroSQL(IdOfertaProveedorHabitual) & ","
                End If
                If CodigoBarras_ean13_Secundario Is DBNull.Value Then
                    sSQL &= "CodigoBarras_ean13_Secundario=null,"
                Else
                    sSQL &= "CodigoBarras_ean13_Secundario=N'" & Replace(CodigoBarras_ean13_Secundario, "'", "''") & "',"
                End If
                If AlmacenReposicion Is DBNull.Value Then
                    sSQL &= "AlmacenReposicion=null,"
                Else
                    sSQL &= "AlmacenReposicion=" & NumeroSQL(AlmacenReposicion) & ","
                End If
                If CantidadMinimaCompras Is DBNull.Value Then
                    sSQL &= "CantidadMinimaCompras=null,"
                Else
                    sSQL &= "CantidadMinimaCompras=" & NumeroSQL(CantidadMinimaCompras) & ","
                End If
                ' Each HTML column is overwritten in full. DBNull clears it, and an empty string
                ' stores empty text.
                If ArticulosExtendidoHtml1 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml1=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml1=N'" & Replace(ArticulosExtendidoHtml1, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml2 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml2=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml2=N'" & Replace(ArticulosExtendidoHtml2, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml3 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml3=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml3=N'" & Replace(ArticulosExtendidoHtml3, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml4 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml4=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml4=N'" & Replace(ArticulosExtendidoHtml4, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml5 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml5=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml5=N'" & Replace(ArticulosExtendidoHtml5, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml6 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml6=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml6=N'" & Replace(ArticulosExtendidoHtml6, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml7 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml7=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml7=N'" & Replace(ArticulosExtendidoHtml7, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml8 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml8=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml8=N'" & Replace(ArticulosExtendidoHtml8, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml9 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml9=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml9=N'" & Replace(ArticulosExtendidoHtml9, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml10 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml10=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml10=N'" & Replace(ArticulosExtendidoHtml10, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml11 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml11=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml11=N'" & Replace(ArticulosExtendidoHtml11, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml12 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml12=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml12=N'" & Replace(ArticulosExtendidoHtml12, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml13 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml13=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml13=N'" & Replace(ArticulosExtendidoHtml13, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml14 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml14=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml14=N'" & Replace(ArticulosExtendidoHtml14, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml15 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml15=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml15=N'" & Replace(ArticulosExtendidoHtml15, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml16 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml16=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml16=N'" & Replace(ArticulosExtendidoHtml16, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml17 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml17=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml17=N'" & Replace(ArticulosExtendidoHtml17, "'", "''") & "',"
                End If
                If ArticulosExtendidoHtml18 Is DBNull.Value Then
                    sSQL &= "ArticulosExtendidoHtml18=null,"
                Else
                    sSQL &= "ArticulosExtendidoHtml18=N'" & Replace(ArticulosExtendidoHtml18, "'", "''") & "',"
                End If
                ' The last assignment has no trailing comma, because the WHERE clause follows
                ' directly.
                If CantidadMinimaComprasTiendas Is DBNull.Value Then
                    ' When this value is DBNull, the SET list ends with
                    ' CantidadMinimaComprasTiendas=null, and the WHERE clause is appended right
                    ' after it.
                    sSQL &= "CantidadMinimaComprasTiendas=null"
                Else
                    ' In either branch, the WHERE clause appended next converts the article code
                    ' to text. A DBNull code cannot be converted, so the call ends in the outer
                    ' handler with the statement built up to that point and nothing executed.
                    sSQL &= "CantidadMinimaComprasTiendas=" & NumeroSQL(CantidadMinimaComprasTiendas)
                End If
                ' The row is chosen by its article code alone. If no row has this code, the
                ' UPDATE changes nothing and the database reports no error, so nothing is
                ' inserted either.
                sSQL &= " WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'"
            End If

            ' A statement with at least one picture must run on its own command object, so the
            ' bytes can travel as parameters rather than as text. All other statements go
            ' through VGSQL. bImagen, bImagen1 and bImagen2 are set only where a placeholder
            ' was written, so each parameter added below matches a placeholder in sSQL.
            If bImagen = True Or bImagen1 = True Or bImagen2 = True Then    'Si va a necesitar guardar alguna imagen.

                ' Aplicacion.blnSQLCompac picks the provider. False means SQL Server through
                ' SqlClient. True means a SQL Server Compact database file, opened through
                ' SqlServerCe.
                If (Aplicacion.blnSQLCompac = False) Then

                    ' The connection is built from ConnectionParams on every call and given
                    ' 120 seconds to open.
                    Dim oCnn As New SqlClient.SqlConnection("Initial Catalog= " & ConnectionParams.Database & ";Data Source=" & ConnectionParams.Server & ";User Id=" & ConnectionParams.User & ";Pwd=" & ConnectionParams.Pwd & " ;Connect Timeout=120")
                    ' The command variable is declared before the inner Try and starts as Nothing.
                    ' That lets the Finally tell whether the command was ever created.
                    Dim oCmd As SqlClient.SqlCommand = Nothing
                    Try
                        ' Opening inside the inner Try means a failed open is reported through
                        ' sError like any execution error, and oCmd is still Nothing at that
                        ' point.
                        oCnn.Open()
                        ' The command text is sSQL unchanged. Every value other than the pictures
                        ' is already literal text inside it.
                        oCmd = New SqlClient.SqlCommand(sSQL, oCnn)
                        If bImagen = True Then
                            ' The bytes travel as an Image-typed parameter. The parameter name
                            ' must match the placeholder written into sSQL.
                            Dim parampic As New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                            ' The argument object is handed to the provider without conversion. If
                            ' the provider cannot send it as Image data, the failure surfaces at
                            ' ExecuteNonQuery and is caught below.
                            parampic.Value = Imagen
                            oCmd.Parameters.Add(parampic)
                        End If
                        ' Imagen1 and Imagen2 are attached the same way, each under the name that
                        ' its placeholder used.
                        If bImagen1 = True Then
                            Dim parampic1 As New SqlClient.SqlParameter("@Imagen1", SqlDbType.Image)
                            parampic1.Value = Imagen1
                            oCmd.Parameters.Add(parampic1)
                        End If
                        If bImagen2 = True Then
                            Dim parampic2 As New SqlClient.SqlParameter("@Imagen2", SqlDbType.Image)
                            parampic2.Value = Imagen2
                            oCmd.Parameters.Add(parampic2)
                        End If
                        ' ExecuteNonQuery returns the affected-row count, which is not kept. After
                        ' a successful run sError stays untouched, even when the count is 0.
                        oCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ' An error in opening the connection or running the statement is
                        ' caught here and reported with the full SQL text. Note that the SQL
                        ' text includes every value except the picture bytes.
                        sError = ex.Message & " sSQL: " & sSQL
                    Finally
                        ' The command is disposed before the connection. Because this is the
                        ' Finally block, both are disposed on success and on failure.
                        If oCmd IsNot Nothing Then oCmd.Dispose()
                        oCnn.Dispose()
                    End Try
                Else
                    ' For SQL Server Compact, ConnectionParams.Database is used as the data
                    ' source of the connection, together with its password.
                    Dim oCnn As New SqlServerCe.SqlCeConnection("Data Source=" & ConnectionParams.Database & "; Password =" & ConnectionParams.Pwd)
                    Try
                        ' As in the SqlClient branch, the open happens inside the Try, so a
                        ' database file that cannot be opened is reported through sError.
                        oCnn.Open()
                        Dim oCmd As SqlServerCe.SqlCeCommand
                        ' The command is declared inside the Try, so the Finally below cannot
                        ' reach it and disposes only the connection.
                        oCmd = New SqlServerCe.SqlCeCommand(sSQL, oCnn)
                        ' The same three placeholders are used as in the SQL Server branch,
                        ' with the same rule: a parameter is added only when its placeholder
                        ' was written.
                        If bImagen = True Then
                            ' Each If block is its own scope, so the name parampic can be reused
                            ' for three separate parameter objects without clashing.
                            Dim parampic As New SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                            parampic.Value = Imagen
                            oCmd.Parameters.Add(parampic)
                        End If
                        If bImagen1 = True Then
                            Dim parampic As New SqlServerCe.SqlCeParameter("@Imagen1", SqlDbType.Image)
                            parampic.Value = Imagen1
                            oCmd.Parameters.Add(parampic)
                        End If
                        If bImagen2 = True Then
                            Dim parampic As New SqlServerCe.SqlCeParameter("@Imagen2", SqlDbType.Image)
                            parampic.Value = Imagen2
                            oCmd.Parameters.Add(parampic)
                        End If
                        ' Only the placeholders whose flags were raised have parameters by now, so
                        ' the text and the parameter set agree when the statement runs.
                        oCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ' This is the same reporting as in the SQL Server branch. The caller
                        ' cannot tell from sError which provider failed.
                        sError = ex.Message & " sSQL: " & sSQL
                    Finally
                        ' Disposing the connection closes it whether the statement ran or failed.
                        oCnn.Dispose()
                    End Try
                End If
            Else
                ' The path without pictures: the finished statement text is handed over as it
                ' stands.
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If

        Catch ex As Exception
            ' This catches failures while building the statement, such as a date or number
            ' that does not parse. It also catches anything thrown by VGSQL. sSQL then holds
            ' only the part built so far, which shows which column was being processed.
            sError = ex.Message & " sSQL: " & sSQL
        End Try

    End Sub

    ''' <summary>
    ''' Turns a numeric argument into a literal for the SQL text. It returns digits with a dot
    ''' as the decimal point, whatever the culture of the thread. A comma left inside the value
    ''' would split it into two entries of the comma-separated VALUES or SET list, shift every
    ''' later column and break the statement.
    ''' </summary>

End Class
