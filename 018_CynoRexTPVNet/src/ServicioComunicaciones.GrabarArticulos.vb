' Copies one article from the central web service into the local Articulos table, inserting it or
' updating it depending on whether its code already exists locally. Before the save it works out
' three cost prices from the shop's settings. It also swaps in the shop's supplier, VAT type and
' translated descriptions where these are configured. It makes sure the referenced breakdown
' group, model and distribution type exist locally, creating them through the sibling Grabar
' methods and checking again afterwards. After AltaModificacionArticulo succeeds, it seeds a zero
' stock row for new articles and copies the description into TpvArticulosConfiguracion, and the
' result reports whether sMsg ended up empty.
Imports CynoRex.Helpers

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Returns True only when sMsg is empty at the end, so a caller should pass sMsg empty. When
    ''' the service returns no rows and no error, sMsg is left as it came in. The early returns for
    ''' a missing breakdown group, model or distribution type always give False.
    ''' </summary>
    Public Shared Function GrabarArticulos(ByVal sCodigo As String, ByRef sMsg As String) As Boolean

        ' Collects error text from the web service calls and from AltaModificacionArticulo, and is
        ' later copied into sMsg.
        Dim sError As String = ""
        Try
            ' Pipes in the code are sent to the service as slashes, so "A|1" is requested as
            ' "A/1". The same converted code is reused for the language lookup further down.
            sCodigo = Replace(sCodigo, "|", "/")
            ' Only the first table is read, and later only its first row is used. Copy gives a
            ' standalone table whose row can be edited (supplier, VAT type, descriptions) without
            ' touching the service's dataset. If the service returns Nothing, the call throws and
            ' the outer Catch puts the message into sMsg.
            Dim dtt As DataTable = Aplicacion.WS.ObtenerArticulos(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            ' With no rows nothing is written. The result then depends only on sError and the
            ' incoming sMsg.
            If dtt Is Nothing = False AndAlso dtt.Rows.Count > 0 Then
                Dim bInsert As Boolean
                With dtt

                    'Verificamos si el registro existe el la tabla de destino
                    Dim dttArticulo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False)
                    ' bInsert picks between insert and update in AltaModificacionArticulo and also
                    ' controls the stock seeding below. dttArticulo stays in use so the
                    ' franchise-master branch can read the existing local descriptions.
                    If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 = True Then
                        bInsert = True
                    Else
                        bInsert = False
                    End If

                    Dim dPrecioCosteMedio As Double
                    Dim dPrecioCosteStandard As Double
                    Dim dPrecioCosteReal As Double
                    Dim sCodigoArticuloProveedorHabitual As String
                    Dim sSQL As String
                    Dim sSQLParametros As String
                    Dim dttTiposDeReparto As DataTable

                    ' Starting at zero means a null central value or an unconfigured source leaves
                    ' the cost at 0 instead of carrying an old value.
                    dPrecioCosteMedio = 0
                    dPrecioCosteStandard = 0
                    dPrecioCosteReal = 0

                    'Calculamos el PRECIO COSTE STANDARD, MEDIO y REAL
                    'Si en la Tienda se ha indicado que el 'PRECIO COSTE MEDIO' es otro precio muevo el valor recuperado anteriormente desde la central a donde corresponde
                    If Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio") Is DBNull.Value = False AndAlso Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio") <> "" Then
                        ' The shop's setting chooses where the average cost comes from, compared
                        ' in upper case so "pcr" behaves like "PCR". PCM, PCR and PCS take the
                        ' central medio, real or standard cost; any other text is treated as a
                        ' tariff name. For example, the setting "PCR" with a central
                        ' PrecioCosteReal of 12.5 gives dPrecioCosteMedio = 12.5. A null or empty
                        ' setting falls through to the central PrecioCosteMedio.
                        Select Case Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio").ToString.ToUpper
                            Case "PCM"
                                If .Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                    dPrecioCosteMedio = 0
                                Else
                                    dPrecioCosteMedio = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"
                                If .Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                    dPrecioCosteMedio = 0
                                Else
                                    dPrecioCosteMedio = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"
                                If .Rows(0)("PrecioCosteStandard") Is DBNull.Value Then
                                    dPrecioCosteMedio = 0
                                Else
                                    dPrecioCosteMedio = .Rows(0)("PrecioCosteStandard")
                                End If
                            Case Else
                                ' Looks up the article's price in the local Tarifas table under
                                ' the tariff named by the shop setting. The CASE turns a null
                                ' Precio into 0.
                                dPrecioCosteMedio = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio"), "'", "''") & "'", True)
                        End Select
                    Else    'Indicaremos que el 'PRECIO COSTE MEDIO' coincide con el de la central 
                        ' A null central value leaves the zero set above.
                        If .Rows(0)("PrecioCosteMedio") Is DBNull.Value = False Then
                            dPrecioCosteMedio = .Rows(0)("PrecioCosteMedio")
                        End If
                    End If

                    ' Same selection as for the average cost, driven by the shop's
                    ' PrecioCosteStandard setting and writing dPrecioCosteStandard. Each of the
                    ' three settings is independent, so two costs can come from the same source.
                    If Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard") Is DBNull.Value = False AndAlso Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard") <> "" Then
                        Select Case Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard").ToString.ToUpper
                            Case "PCM"
                                If .Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                    dPrecioCosteStandard = 0
                                Else
                                    dPrecioCosteStandard = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"
                                If .Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                    dPrecioCosteStandard = 0
                                Else
                                    dPrecioCosteStandard = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"
                                If .Rows(0)("PrecioCosteStandard") Is DBNull.Value Then
                                    dPrecioCosteStandard = 0
                                Else
                                    dPrecioCosteStandard = .Rows(0)("PrecioCosteStandard")
                                End If
                            Case Else
                                ' Tariff lookup for the standard cost, using the same query shape
                                ' as for the average cost.
                                dPrecioCosteStandard = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard"), "'", "''") & "'", True)
                        End Select
                    Else 'Indicaremos que el 'PRECIO COSTE STANDARD' coincide con el de la central 
                        If .Rows(0)("PrecioCosteStandard") Is DBNull.Value = False Then
                            dPrecioCosteStandard = .Rows(0)("PrecioCosteStandard")
                        End If
                    End If

                    ' Same selection again for dPrecioCosteReal, driven by the shop's
                    ' PrecioCosteReal setting.
                    If Aplicacion.dttTienda.Rows(0)("PrecioCosteReal") Is DBNull.Value = False AndAlso Aplicacion.dttTienda.Rows(0)("PrecioCosteReal") <> "" Then
                        Select Case Aplicacion.dttTienda.Rows(0)("PrecioCosteReal").ToString.ToUpper
                            Case "PCM"
                                If .Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                    dPrecioCosteReal = 0
                                Else
                                    dPrecioCosteReal = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"
                                If .Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                    dPrecioCosteReal = 0
                                Else
                                    dPrecioCosteReal = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"
                                If .Rows(0)("PrecioCosteStandard") Is DBNull.Value Then
                                    dPrecioCosteReal = 0
                                Else
                                    dPrecioCosteReal = .Rows(0)("PrecioCosteStandard")
                                End If
                            Case Else
                                ' Tariff lookup for the real cost.
                                dPrecioCosteReal = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(Aplicacion.dttTienda.Rows(0)("PrecioCosteReal"), "'", "''") & "'", True)
                        End Select
                    Else 'Indicaremos que el 'PRECIO COSTE REAL' coincide con el de la central 
                        If .Rows(0)("PrecioCosteReal") Is DBNull.Value = False Then
                            dPrecioCosteReal = .Rows(0)("PrecioCosteReal")
                        End If
                    End If

                    ' When the shop does not synchronise suppliers (null or False) and has an
                    ' associated supplier, that supplier overwrites the central ProveedorHabitual
                    ' in the copied row. Only this value is then passed to the save.
                    If (Aplicacion.dttTienda.Rows(0)("SincronizarProveedores") Is DBNull.Value OrElse Not Aplicacion.dttTienda.Rows(0)("SincronizarProveedores")) AndAlso Not Aplicacion.dttTienda.Rows(0)("ProveedorAsociado") Is DBNull.Value Then
                        .Rows(0)("ProveedorHabitual") = Aplicacion.dttTienda.Rows(0)("ProveedorAsociado")
                    End If

                    'Comprobamos si el archivo ArticulosVerTipoIvaTienda está definido a 'S'
                    sSQLParametros = "SELECT CASE WHEN Valor IS NULL THEN 'N' ELSE Valor END FROM EmpresaParametros WHERE Seccion='Archivo' AND Clave='ArticulosVerTipoIvaTienda'"
                    ' Despite its name, this variable holds the central ArticulosVerTipoIvaTienda
                    ' parameter fetched through the web service, defaulting to 'N' when the value
                    ' is null.
                    sCodigoArticuloProveedorHabitual = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, sSQLParametros)
                    ' Only "S" (in any case), together with a non-null TipoIvaTienda, replaces
                    ' TipoIva. Otherwise the central TipoIva is kept.
                    If sCodigoArticuloProveedorHabitual <> "" AndAlso sCodigoArticuloProveedorHabitual.ToUpper = "S" AndAlso .Rows(0)("TipoIvaTienda") Is DBNull.Value = False Then
                        .Rows(0)("TipoIva") = .Rows(0)("TipoIvaTienda")
                    End If

                    'Heredamos desde central un grupo de desglose si el artículo lo tiene asignado. Si no lo tenemos lo damos de alta
                    If Not (.Rows(0)("IdMatriz") Is DBNull.Value) AndAlso .Rows(0)("IdMatriz") <> "" Then
                        ' Check, create, then check again: the second query confirms that
                        ' GrabarTiposDeDesglose really produced the row instead of relying on its
                        ' return value. On failure the method returns before the article is saved,
                        ' so no article is written pointing at a missing breakdown group.
                        Dim dttGrupoDeDesglose As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose WHERE Matriz=N'" & Replace(.Rows(0)("IdMatriz"), "'", "''") & "'", False)
                        If dttGrupoDeDesglose Is Nothing OrElse dttGrupoDeDesglose.Rows.Count = 0 Then
                            GrabarTiposDeDesglose(.Rows(0)("IdMatriz"), sMsg)
                        End If
                        dttGrupoDeDesglose = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose WHERE Matriz=N'" & Replace(.Rows(0)("IdMatriz"), "'", "''") & "'", False)
                        If dttGrupoDeDesglose Is Nothing OrElse dttGrupoDeDesglose.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta el TiposDeDesglose: " & .Rows(0)("IdMatriz") & " para el artículo: " & .Rows(0)("CodigoDeArticulo")
                            Return False
                        End If
                    End If

                    'Heredamos desde central un modelo si el artículo lo tiene asignado. Si no lo tenemos lo damos de alta
                    If Not (.Rows(0)("Modelo") Is DBNull.Value) Then
                        ' Unlike IdMatriz and CodigoReparto, Modelo is tested only for null, so an
                        ' empty string still goes through the lookup and the creation attempt.
                        ' sSQL is kept so that it can be appended to the failure message.
                        sSQL = "SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("Modelo"), "'", "''") & "'"
                        Dim dttArticulosModelo As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False)
                        If dttArticulosModelo Is Nothing OrElse dttArticulosModelo.Rows.Count = 0 Then
                            GrabarArticulosModelo(.Rows(0)("Modelo"), sMsg)
                        End If
                        ' Runs the same query again to confirm GrabarArticulosModelo created the
                        ' model.
                        dttArticulosModelo = VGSQL.ExecuteSQL2DT(sSQL, False)
                        If dttArticulosModelo Is Nothing OrElse dttArticulosModelo.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta el Modelo: " & .Rows(0)("Modelo") & " para el artículo: " & .Rows(0)("CodigoDeArticulo") & " sSQL:" & sSQL
                            Return False
                        End If
                    End If

                    'Heredamos desde central un tipo de reparto si el artículo lo tiene asignado. Si no lo tenemos lo damos de alta
                    If Not (.Rows(0)("CodigoReparto") Is DBNull.Value) AndAlso .Rows(0)("CodigoReparto") <> "" Then
                        ' Same check, create and recheck pattern for the distribution type named
                        ' by CodigoReparto.
                        dttTiposDeReparto = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeReparto WHERE TipoDeReparto=N'" & Replace(.Rows(0)("CodigoReparto"), "'", "''") & "'", False)
                        If dttTiposDeReparto Is Nothing OrElse dttTiposDeReparto.Rows.Count = 0 Then
                            GrabarTiposDeReparto(.Rows(0)("CodigoReparto"), sMsg)
                        End If
                        dttTiposDeReparto = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeReparto WHERE TipoDeReparto=N'" & Replace(.Rows(0)("CodigoReparto"), "'", "''") & "'", False)
                        If dttTiposDeReparto Is Nothing OrElse dttTiposDeReparto.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta el TipoDeReparto: " & .Rows(0)("CodigoReparto") & " para el artículo: " & .Rows(0)("CodigoDeArticulo")
                            Return False
                        End If
                    End If

                    'Verificamos si el artículo tiene idioma diferente al de la central y si economía tiene activo el idioma, en cuyo caso actualizaremos las descripciones según hayan sus descripciones dadas de alta en el idioma correspondiente
                    If Aplicacion.dttTienda.Rows(0)("Idioma") Is DBNull.Value = False AndAlso Aplicacion.dttTienda.Rows(0)("Idioma") <> "" Then
                        ' When the shop has a language, non-empty translated descriptions from the
                        ' service replace the central ones field by field. Any exception here is
                        ' swallowed, so a failed translation still saves the article with the
                        ' central texts.
                        Try
                            Dim dttIdioma As DataTable = Aplicacion.WS.ObtenerArticulosDescripcionIdioma(Aplicacion.iOfficeClienteID, sCodigo, Aplicacion.dttTienda.Rows(0)("Idioma"), sError).Tables(0).Copy
                            If dttIdioma Is Nothing = False AndAlso dttIdioma.Rows.Count > 0 Then
                                If dttIdioma.Rows(0)("DescripcionIdioma") Is DBNull.Value = False AndAlso dttIdioma.Rows(0)("DescripcionIdioma") <> "" Then
                                    .Rows(0)("Descripcion") = dttIdioma.Rows(0)("DescripcionIdioma")
                                End If
                                If dttIdioma.Rows(0)("DescripcionTecnicaIdioma") Is DBNull.Value = False AndAlso dttIdioma.Rows(0)("DescripcionTecnicaIdioma") <> "" Then
                                    .Rows(0)("DescripcionTecnica") = dttIdioma.Rows(0)("DescripcionTecnicaIdioma")
                                End If
                                If dttIdioma.Rows(0)("DescripcionAbreviadaIdioma") Is DBNull.Value = False AndAlso dttIdioma.Rows(0)("DescripcionAbreviadaIdioma") <> "" Then
                                    .Rows(0)("DescripcionAbreviada") = dttIdioma.Rows(0)("DescripcionAbreviadaIdioma")
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    Dim sDescripcion As String
                    Dim sDescripcionTecnica As String
                    Dim sDescripcionAbreviada As String
                    ' Null descriptions become empty strings before they are truncated and written
                    ' to SQL.
                    sDescripcion = IIf(.Rows(0)("Descripcion") Is DBNull.Value, "", .Rows(0)("Descripcion"))
                    sDescripcionTecnica = IIf(.Rows(0)("DescripcionTecnica") Is DBNull.Value, "", .Rows(0)("DescripcionTecnica"))
                    sDescripcionAbreviada = IIf(.Rows(0)("DescripcionAbreviada") Is DBNull.Value, "", .Rows(0)("DescripcionAbreviada"))

                    ' For a franchise master updating an existing article, the local descriptions
                    ' win over the central or translated ones. On an insert the central texts are
                    ' always used.
                    If CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("MasterFranquicia") AndAlso Not bInsert Then
                        sDescripcion = IIf(dttArticulo.Rows(0)("Descripcion") Is DBNull.Value, "", dttArticulo.Rows(0)("Descripcion"))
                        sDescripcionTecnica = IIf(dttArticulo.Rows(0)("DescripcionTecnica") Is DBNull.Value, "", dttArticulo.Rows(0)("DescripcionTecnica"))
                        sDescripcionAbreviada = IIf(dttArticulo.Rows(0)("DescripcionAbreviada") Is DBNull.Value, "", dttArticulo.Rows(0)("DescripcionAbreviada"))
                    End If

                    ' Only the main description is cut, to its first 50 characters by Mid. The
                    ' technical and short descriptions are passed whole. Arguments are positional,
                    ' so their order must match AltaModificacionArticulo's parameter list exactly.
                    ' sError receives its error text.
                    AltaModificacionArticulo(bInsert, .Rows(0)("CodigoDeArticulo"), Mid(sDescripcion, 1, 50), .Rows(0)("Familia"), .Rows(0)("Subfamilia"), .Rows(0)("Fabricante"), .Rows(0)("Marca"), .Rows(0)("Temporada"), .Rows(0)("IdMatriz"), .Rows(0)("Modelo"), .Rows(0)("Color"), .Rows(0)("Talla"), dPrecioCosteReal, dPrecioCosteMedio, dPrecioCosteStandard, .Rows(0)("TipoIva"), .Rows(0)("StockMinimo"), .Rows(0)("UnidadDeMedida"), .Rows(0)("TratarStock"), .Rows(0)("ProveedorHabitual"), .Rows(0)("CantidadPteServir"), .Rows(0)("CantidadPteRecibir"), .Rows(0)("Peso"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("CantidadPorCaja"), .Rows(0)("Ubicacion"), .Rows(0)("CodigoBarras_ean13"), .Rows(0)("CodigoArticuloDelProveedor"), sDescripcionTecnica, sDescripcionAbreviada, .Rows(0)("Imagen"), .Rows(0)("Imagen1"), .Rows(0)("Imagen2"), .Rows(0)("OcultarEnVentas"), .Rows(0)("CantidadBaseDeFabricacion"), .Rows(0)("FechaCalculoDelCoste"), .Rows(0)("CosteCalculado"), .Rows(0)("ControlParlotserie"), .Rows(0)("Garantia"), .Rows(0)("CantidadPorPalet"), .Rows(0)("NoEtiqueta"), .Rows(0)("Obsoleto"), .Rows(0)("OcultarEnCompras"), .Rows(0)("EnInternet"), .Rows(0)("Margen"), .Rows(0)("TipoMargen"), .Rows(0)("Redondeo"), .Rows(0)("EnEscaparate"), .Rows(0)("Novedad"), .Rows(0)("TipoEtiqueta"), .Rows(0)("Descatalogado"), .Rows(0)("FechaDescatalogado"), .Rows(0)("TipoReparto"), .Rows(0)("CodigoReparto"), .Rows(0)("FechaUltimaModificacionImagen1"), .Rows(0)("FechaUltimaModificacionImagen2"), .Rows(0)("FechaUltimaModificacionImagen3"), .Rows(0)("DevolucionACentral"), .Rows(0)("OcultarEnTPV"), .Rows(0)("TipoIvaTienda"), .Rows(0)("TipoTienda"), .Rows(0)("FechaNovedad"), .Rows(0)("CantidadPorCajaDistribucion"), .Rows(0)("CantidadPorCajaCompras"), .Rows(0)("TratamientoPeso"), .Rows(0)("ArticulosExtendidoFecha1"), .Rows(0)("ArticulosExtendidoFecha2"), .Rows(0)("ArticulosExtendidoFecha3"), .Rows(0)("ArticulosExtendidoObservaciones1"), .Rows(0)("ArticulosExtendidoObservaciones2"), .Rows(0)("ArticulosExtendidoObservaciones3"), .Rows(0)("ArticulosExtendidoNombre1"), .Rows(0)("ArticulosExtendidoNombre2"), .Rows(0)("ArticulosExtendidoNombre3"), .Rows(0)("ArticulosExtendidoNombreEx1"), .Rows(0)("ArticulosExtendidoNombreEx2"), .Rows(0)("ArticulosExtendidoNumerador1"), .Rows(0)("ArticulosExtendidoNumerador2"), .Rows(0)("ArticulosExtendidoNumerador3"), .Rows(0)("ArticulosExtendidoAcumulado1"), .Rows(0)("ArticulosExtendidoAcumulado2"), .Rows(0)("ArticulosExtendidoAcumulado3"), .Rows(0)("ArticulosExtendidoBooleano1"), .Rows(0)("ArticulosExtendidoBooleano2"), .Rows(0)("ArticulosExtendidoBooleano3"), .Rows(0)("IdOfertaProveedorHabitual"), .Rows(0)("CodigoBarras_ean13_Secundario"), .Rows(0)("AlmacenReposicion"), .Rows(0)("CantidadMinimaCompras"), .Rows(0)("ArticulosExtendidoHtml1"), .Rows(0)("ArticulosExtendidoHtml2"), .Rows(0)("ArticulosExtendidoHtml3"), .Rows(0)("ArticulosExtendidoHtml4"), .Rows(0)("ArticulosExtendidoHtml5"), .Rows(0)("ArticulosExtendidoHtml6"), .Rows(0)("ArticulosExtendidoHtml7"), .Rows(0)("ArticulosExtendidoHtml8"), .Rows(0)("ArticulosExtendidoHtml9"), .Rows(0)("ArticulosExtendidoHtml10"), .Rows(0)("ArticulosExtendidoHtml11"), .Rows(0)("ArticulosExtendidoHtml12"), .Rows(0)("ArticulosExtendidoHtml13"), .Rows(0)("ArticulosExtendidoHtml14"), .Rows(0)("ArticulosExtendidoHtml15"), .Rows(0)("ArticulosExtendidoHtml16"), .Rows(0)("ArticulosExtendidoHtml17"), .Rows(0)("ArticulosExtendidoHtml18"), .Rows(0)("CantidadMinimaComprasTiendas"), sError)
                    ' This overwrites sMsg, so any messages appended earlier by the Grabar helpers
                    ' are dropped. From here on the outcome reflects only the save.
                    sMsg = sError

                    ' Only a newly inserted, successfully saved article gets a stock row. Existing
                    ' articles keep their current stocks untouched.
                    If bInsert AndAlso sError = "" Then
                        'Incorporamos el Stock del artículo al STOCK 0
                        sSQL = "INSERT INTO Stocks (CodigoDeArticulo,Almacen,Modelo,StockReal,StockReservado,PendienteServir,PendienteRecibir)"
                        ' The shop number is used as the warehouse and concatenated without
                        ' quotes, so it is expected to be numeric.
                        sSQL &= " VALUES ('" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'," & Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & ","
                        ' A null model is written as SQL null. Otherwise the model code is quoted
                        ' with its apostrophes doubled, and all four quantities start at 0.
                        If .Rows(0)("Modelo") Is DBNull.Value Then
                            sSQL &= "null,0,0,0,0)"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("Modelo"), "'", "''") & "',0,0,0,0)"
                        End If
                        ' The result of the insert is not inspected, so a failure here does not
                        ' change sMsg.
                        VGSQL.ExecuteSQL(sSQL, False)
                    End If

                    'Ponemos el valor Descripción en el campo Descripción del articulo en Mantenimiento de Familias
                    If sError = "" Then
                        ' Updates the non-family configuration row for this article with the full
                        ' description, which is not cut to 50 characters as in Articulos. If no
                        ' such row exists, the update simply changes nothing.
                        sSQL = "UPDATE  TpvArticulosConfiguracion SET "
                        If sDescripcion Is DBNull.Value Then
                            sSQL &= "Descripcion=null"
                        Else
                            sSQL &= "Descripcion=N'" & Replace(sDescripcion, "'", "''") & "'"
                        End If
                        sSQL &= " WHERE EsFamilia=0 AND CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'"
                        VGSQL.ExecuteSQL(sSQL, False)
                    End If

                End With

            Else 'No hay datos para actualizar
                ' Only a service error is reported, and an empty result with no error leaves sMsg
                ' as the caller passed it.
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            ' Any exception, such as a column missing from the service row, replaces sMsg with its
            ' message, which makes the result False.
            sMsg = ex.Message
        End Try

        ' Success is judged solely by sMsg being empty.
        Return (sMsg = "")

    End Function

End Class
