' Brings one article from the remote web service into the local SQL database for a store. It
' fetches the remote row and works out three cost prices from the store settings in the shared
' dttTienda row. It creates any missing breakdown type, model or distribution type through the
' sibling Grabar routines. It then hands every field to Sincronizar.AltaModificacionArticulo. For
' a newly created article it adds an empty stock row, and on success it copies the description
' into the TPV configuration. The order matters: dependencies are created and re-checked before
' the article is written, so an article never goes in with a missing dependency.
Imports System.Web.Services
Imports System.ServiceProcess
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase

#Region " Thread tabla Articulos "


    ''' <summary>
    ''' Shared entry point for one article code. Reports failure only through sMsg: it returns True
    ''' exactly when sMsg is empty at the end. sMsg is ByRef and is never cleared on entry, so a
    ''' caller passing a non-empty message gets False even if the article is saved. Lookups use the
    ''' shared oweb client and Aplicacion helpers, and store settings come from the first row of
    ''' dttTienda, which must already be loaded.
    ''' </summary>
    Private Shared Function GrabarArticulos(ByVal sCodigo As String, ByRef sMsg As String) As Boolean

        Dim sSQL As String, rsLocal As DataTable, rs As DataTable, B As String

        Dim sError As String = "", DESC As String, DESCT As String, DESCA As String, _
            Nuevo As Boolean, rsWeb As DataTable

        ' Each cost starts at zero and is settled separately below, so one cost column can be
        ' copied from a different remote column than its own name suggests.
        Dim PrecioCosteStandard As Double
        Dim PrecioCosteMedio As Double
        Dim PrecioCosteReal As Double

        Try
            ' Every "|" in the incoming code becomes "/". The changed value is used for both the
            ' article request and the language-description request.
            sCodigo = Replace(sCodigo, "|", "/")
            'Cargamos rsWeb con los datos de la W
            rsWeb = oweb.ObtenerArticulos(Aplicacion.IdClienteSydeRel, sCodigo, sError).Tables(0).Copy
            ' An empty remote result is not an error in itself; only the service's error text, if
            ' any, is reported (see the Else branch).
            If Not IsNothing(rsWeb) AndAlso rsWeb.Rows.Count > 0 Then

                ' Only the first remote row is used, and the With block makes .Item refer to it.
                ' rs is the local Articulos row with the same code. Nuevo is True when that query
                ' returns Nothing or no rows. It decides insert versus update, whether a stock row
                ' is created, and whether local descriptions are kept.
                With rsWeb.Rows(0)
                    'Cargo rs con los datos en la SQL
                    rs = Aplicacion.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & "'")

                    'Miramos si es nuevo
                    Nuevo = If(IsNothing(rs), True, If(rs.Rows.Count = 0, True, False))


                    'si es una tienda replicada...
                    'miramos a ver si hay que actualizar los tres precios o no
                    'si no hay nada configurado en tienda o en master, asumimos pcr como compatibilidad
                    'y copiamos el dato radicalmente
                    PrecioCosteMedio = 0.0#
                    PrecioCosteStandard = 0.0#
                    PrecioCosteReal = 0.0#

                    ' The store's PrecioCosteMedio setting names the source of the local average
                    ' cost. "PCM", "PCR" or "PCS" (any case, since it is upper-cased) pick the
                    ' remote average, real or standard cost, and a null source gives 0. Any other
                    ' non-empty text is taken as a tariff code and priced from the local Tarifas
                    ' table. A null or empty setting copies the remote average cost directly,
                    ' keeping 0 if that is null.
                    If dttTienda.Rows(0).Item("PrecioCosteMedio") IsNot DBNull.Value AndAlso dttTienda.Rows(0).Item("PrecioCosteMedio") <> "" Then

                        B = dttTienda.Rows(0).Item("PrecioCosteMedio").ToString.ToUpper

                        If B = "PCM" Then
                            If .Item("PrecioCosteMedio") Is DBNull.Value Then
                                PrecioCosteMedio = 0.0#
                            Else
                                PrecioCosteMedio = .Item("PrecioCosteMedio")

                            End If
                        ElseIf B = "PCR" Then

                            ' Example: with the setting "pcr" and a remote PrecioCosteReal of
                            ' 12.5, the local average cost becomes 12.5, not the remote average.
                            If .Item("PrecioCosteReal") Is DBNull.Value Then
                                PrecioCosteMedio = 0.0#
                            Else
                                PrecioCosteMedio = .Item("PrecioCosteReal")

                            End If
                        ElseIf B = "PCS" Then

                            If .Item("PrecioCosteStandard") Is DBNull.Value Then
                                PrecioCosteMedio = 0.0#
                            Else
                                PrecioCosteMedio = .Item("PrecioCosteStandard")

                            End If
                        Else
                            ''''en este caso si
                            'que hay que asignar precio de otra tarifa

                            PrecioCosteMedio = Aplicacion.ExecuteScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END " & _
                                                        "AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & _
                                                        "' AND Tarifa='" & Replace(dttTienda.Rows(0).Item("PrecioCosteMedio"), "'", "''") & "'")

                        End If
                    Else
                        If .Item("PrecioCosteMedio") IsNot DBNull.Value Then
                            PrecioCosteMedio = .Item("PrecioCosteMedio")
                        End If
                    End If


                    ' Same rules as the average cost, applied to the standard cost and driven by
                    ' the store's PrecioCosteStandard setting.
                    If dttTienda.Rows(0).Item("PrecioCosteStandard") IsNot DBNull.Value AndAlso dttTienda.Rows(0).Item("PrecioCosteStandard") <> "" Then

                        B = dttTienda.Rows(0).Item("PrecioCosteStandard").ToString.ToUpper

                        If B = "PCM" Then
                            If .Item("PrecioCosteMedio") Is DBNull.Value Then
                                PrecioCosteStandard = 0.0#
                            Else
                                PrecioCosteStandard = .Item("PrecioCosteMedio")
                            End If
                        ElseIf B = "PCR" Then
                            If .Item("PrecioCosteReal") Is DBNull.Value Then
                                PrecioCosteStandard = 0.0#
                            Else
                                PrecioCosteStandard = .Item("PrecioCosteReal")
                            End If
                        ElseIf B = "PCS" Then
                            If .Item("PrecioCosteStandard") Is DBNull.Value Then
                                PrecioCosteStandard = 0.0#
                            Else
                                PrecioCosteStandard = .Item("PrecioCosteStandard")
                            End If
                        Else
                            ''''en este caso si
                            'que hay que asignar precio de otra tarifa

                            PrecioCosteStandard = Aplicacion.ExecuteScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END " & _
                                                        "AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & _
                                                        "' AND Tarifa='" & Replace(dttTienda.Rows(0).Item("PrecioCosteStandard"), "'", "''") & "'")
                        End If
                    Else
                        If .Item("PrecioCosteStandard") IsNot DBNull.Value Then
                            PrecioCosteStandard = .Item("PrecioCosteStandard")
                        End If
                    End If


                    ' Same rules again for the real cost, driven by the store's PrecioCosteReal
                    ' setting. The three settings are independent, so all three local costs can
                    ' come from one remote column.
                    If dttTienda.Rows(0).Item("PrecioCosteReal") IsNot DBNull.Value AndAlso dttTienda.Rows(0).Item("PrecioCosteReal") <> "" Then

                        B = dttTienda.Rows(0).Item("PrecioCosteReal").ToString.ToUpper

                        If B = "PCM" Then
                            If .Item("PrecioCosteMedio") Is DBNull.Value Then
                                PrecioCosteReal = 0.0#
                            Else
                                PrecioCosteReal = .Item("PrecioCosteMedio")
                            End If
                        ElseIf B = "PCR" Then
                            If .Item("PrecioCosteReal") Is DBNull.Value Then
                                PrecioCosteReal = 0.0#
                            Else
                                PrecioCosteReal = .Item("PrecioCosteReal")
                            End If
                        ElseIf B = "PCS" Then
                            If .Item("PrecioCosteStandard") Is DBNull.Value Then
                                PrecioCosteReal = 0.0#
                            Else
                                PrecioCosteReal = .Item("PrecioCosteStandard")
                            End If
                        Else
                            ''''en este caso si
                            'que hay que asignar precio de otra tarifa

                            PrecioCosteReal = Aplicacion.ExecuteScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END " & _
                                                        "AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & _
                                                        "' AND Tarifa='" & Replace(dttTienda.Rows(0).Item("PrecioCosteReal"), "'", "''") & "'")

                        End If
                    Else
                        If .Item("PrecioCosteReal") IsNot DBNull.Value Then
                            PrecioCosteReal = .Item("PrecioCosteReal")
                        End If
                    End If


                    ' When the store does not sync suppliers (the flag is null or False) and has
                    ' an associated supplier, that supplier replaces ProveedorHabitual in the
                    ' remote row before it is saved. If the flag is True, or no associated
                    ' supplier is set, the remote value is kept.
                    If (dttTienda.Rows(0).Item("SincronizarProveedores") Is DBNull.Value OrElse Not dttTienda.Rows(0).Item("SincronizarProveedores")) _
                        AndAlso dttTienda.Rows(0).Item("ProveedorAsociado") IsNot DBNull.Value Then
                        .Item("ProveedorHabitual") = dttTienda.Rows(0).Item("ProveedorAsociado")
                    End If


                    'Antes de nada hay que comprobar si traemos dato de articulos.tipoivatienda ver si tenemos o no que coger su valor 
                    'en el momento que se de de alta el articulo como base esta opcion debe cogerse el del articulo, pero bueno .....
                    'con el nuevo parámetro decidimos si cogemos el tipo de iva directamente de la tabla de articulos
                    'esto sólo afecta al proceso de dar de alta el artículo en la BBDD, porque solo es en ese proceso donde trae el dato
                    'tipoIvaTienda
                    sSQL = "SELECT CASE WHEN Valor IS NULL THEN 'N' ELSE Valor END FROM EmpresaParametros WHERE Seccion='Archivo' AND Clave='ArticulosVerTipoIvaTienda'"
                    ' The parameter query runs through the web service for this client, not
                    ' against the local database. Only the value "S" (any case) turns on the
                    ' override below, and an empty reply leaves TipoIva unchanged.
                    Dim sRet As String = oweb.ObtenerValor(Aplicacion.IdClienteSydeRel, sSQL)
                    If sRet <> "" Then
                        If sRet.ToUpper = "S" Then
                            ' rsWeb.Rows(0) is the same row as the With target, so a non-null
                            ' TipoIvaTienda overwrites the TipoIva that is later passed to the
                            ' save.
                            If .Item("TipoIvaTienda") IsNot DBNull.Value Then
                                'si el dato de tienda está informado machacamos el tipo de iva con ese dato.
                                rsWeb.Rows(0).Item("TipoIva") = .Item("TipoIvaTienda")

                            End If
                        End If
                    End If

                    'TIPO DE DESGLOSE: Miramos si es nuevo el TD
                    If Not .Item("IdMatriz") Is DBNull.Value Then
                        ' A non-empty breakdown matrix must exist locally in TiposDeDesglose. If
                        ' it is missing, GrabarTiposDeDesglose is asked to create it, and the
                        ' table is queried again to confirm.
                        If .Item("IdMatriz") <> "" Then
                            rsLocal = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose " & _
                                "WHERE Matriz=N'" & Replace(.Item("IdMatriz"), "'", "''") & "'")
                            If rsLocal Is Nothing OrElse rsLocal.Rows.Count() = 0 Then
                                GrabarTiposDeDesglose(.Item("IdMatriz"), sMsg)
                            End If

                            'Recuperamos el tipo de desglose si ha quedado grabada la cabecera
                            rsLocal = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose " & _
                                "WHERE Matriz=N'" & Replace(.Item("IdMatriz"), "'", "''") & "'")

                            ' If the matrix is still absent after the create attempt, the article
                            ' is not saved at all. The message is appended to sMsg and the method
                            ' returns False.
                            If IsNothing(rsLocal) OrElse rsLocal.Rows.Count() = 0 Then
                                sMsg &= "   No se ha podido dar de alta el TiposDeDesglose en Articulos: " & .Item("IdMatriz") & " para el artículo: " & .Item("CodigoDeArticulo")
                                Return False
                            End If
                        End If
                    End If

                    'MODELO: Miramos si nos han de grabar o actualizar el modelo
                    If Not .Item("Modelo") Is DBNull.Value Then

                        ' Unlike the matrix and distribution code, the model is only checked for
                        ' null, so an empty string still triggers the lookup and the create
                        ' attempt.
                        sSQL = "SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & _
                                Replace(.Item("Modelo"), "'", "''") & "'"

                        rsLocal = Aplicacion.ExecuteSQL2DT(sSQL)
                        If IsNothing(rsLocal) OrElse rsLocal.Rows.Count() = 0 Then
                            GrabarArticulosModelo(.Item("Modelo"), sMsg)
                        End If

                        ' The same query is run again after GrabarArticulosModelo so that a create
                        ' that silently failed is caught. The failure message includes the SQL
                        ' text.
                        rsLocal = Aplicacion.ExecuteSQL2DT(sSQL)
                        If IsNothing(rsLocal) OrElse rsLocal.Rows.Count() = 0 Then
                            sMsg &= "   No se ha podido dar de alta el Modelo: " & .Item("Modelo") & " para el artículo: " & .Item("CodigoDeArticulo") & " sSQL:" & sSQL
                            Return False
                        End If
                    End If

                    'TIPO DE REPARTO
                    If Not .Item("CodigoReparto") Is DBNull.Value Then

                        ' The distribution type follows the same check, create and re-check
                        ' pattern as the breakdown type, against TiposDeReparto.
                        If .Item("CodigoReparto") <> "" Then

                            rsLocal = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeReparto " & _
                                "WHERE TipoDeReparto=N'" & Replace(.Item("CodigoReparto"), "'", "''") & "'")
                            If rsLocal Is Nothing OrElse rsLocal.Rows.Count() = 0 Then
                                GrabarTiposDeReparto(.Item("CodigoReparto"), sMsg)
                            End If

                            'Recuperamos el tipo de reparto si ha quedado grabada la cabecera
                            rsLocal = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeReparto " & _
                                "WHERE TipoDeReparto=N'" & Replace(.Item("CodigoReparto"), "'", "''") & "'")
                            ' A distribution type that could not be created stops the process
                            ' before the article is written, and the method returns False.
                            If IsNothing(rsLocal) OrElse rsLocal.Rows.Count() = 0 Then
                                sMsg &= "   No se ha podido dar de alta el TipoDeReparto: " & .Item("CodigoReparto") & " para el artículo: " & .Item("CodigoDeArticulo")
                                Return False
                            End If
                        End If
                    End If

                    ' Idioma
                    If dttTienda.Rows(0).Item("Idioma") IsNot DBNull.Value AndAlso dttTienda.Rows(0).Item("Idioma") <> "" Then

                        Try
                            ' If the store has a language, translated descriptions replace the
                            ' remote ones, but only the fields whose translation is non-null and
                            ' non-empty. Any exception here is swallowed, so the article is still
                            ' saved with its untranslated descriptions.
                            Dim rsIdioma As DataTable = oweb.ObtenerArticulosDescripcionIdioma(Aplicacion.IdClienteSydeRel, sCodigo, dttTienda.Rows(0).Item("Idioma"), sError).Tables(0).Copy

                            If rsIdioma IsNot Nothing AndAlso rsIdioma.Rows.Count > 0 Then
                                If rsIdioma.Rows(0).Item("DescripcionIdioma") IsNot DBNull.Value AndAlso rsIdioma.Rows(0).Item("DescripcionIdioma") <> "" Then
                                    .Item("Descripcion") = rsIdioma.Rows(0).Item("DescripcionIdioma")
                                End If

                                If rsIdioma.Rows(0).Item("DescripcionTecnicaIdioma") IsNot DBNull.Value AndAlso rsIdioma.Rows(0).Item("DescripcionTecnicaIdioma") <> "" Then
                                    .Item("DescripcionTecnica") = rsIdioma.Rows(0).Item("DescripcionTecnicaIdioma")
                                End If

                                If rsIdioma.Rows(0).Item("DescripcionAbreviadaIdioma") IsNot DBNull.Value AndAlso rsIdioma.Rows(0).Item("DescripcionAbreviadaIdioma") <> "" Then
                                    .Item("DescripcionAbreviada") = rsIdioma.Rows(0).Item("DescripcionAbreviadaIdioma")
                                End If

                            End If
                        Catch ex As Exception

                        End Try

                    End If



                    ' Null descriptions become empty strings, so DESC, DESCT and DESCA are always
                    ' strings from here on.
                    DESC = IIf(.Item("Descripcion") Is DBNull.Value, "", (.Item("Descripcion")))
                    DESCT = IIf(.Item("DescripcionTecnica") Is DBNull.Value, "", (.Item("DescripcionTecnica")))
                    DESCA = IIf(.Item("DescripcionAbreviada") Is DBNull.Value, "", (.Item("DescripcionAbreviada")))
                    ' Nunca se debe actualizar la descripción local, sobre todo las tiendas. Ya no es así.
                    ' Las descripciones de un artículo se gestionan en la central en la tabla de articulos
                    If bMasterFranquicia AndAlso Not Nuevo Then
                        ' For a master franchise updating an existing article, the local
                        ' descriptions from rs win over both the remote and the translated ones.
                        ' rs is known to have a row because Nuevo is False.
                        DESC = IIf(rs.Rows(0).Item("Descripcion") Is DBNull.Value, "", (rs.Rows(0).Item("Descripcion")))
                        DESCT = IIf(rs.Rows(0).Item("DescripcionTecnica") Is DBNull.Value, "", (rs.Rows(0).Item("DescripcionTecnica")))
                        DESCA = IIf(rs.Rows(0).Item("DescripcionAbreviada") Is DBNull.Value, "", (rs.Rows(0).Item("DescripcionAbreviada")))
                    End If
                    'Alta/Modificacion del Articulo
                    Sincronizar.AltaModificacionArticulo(Nuevo, .Item("CodigoDeArticulo"), Mid(DESC, 1, 50), _
                        .Item("Familia"), .Item("Subfamilia"), .Item("Fabricante"), .Item("Marca"), .Item("Temporada"), _
                        .Item("IdMatriz"), .Item("Modelo"), _
                        .Item("Color"), .Item("Talla"), PrecioCosteReal, PrecioCosteMedio, _
                        PrecioCosteStandard, .Item("TipoIva"), .Item("StockMinimo"), _
                        .Item("UnidadDeMedida"), .Item("TratarStock"), .Item("ProveedorHabitual"), _
                        .Item("CantidadPteServir"), .Item("CantidadPteRecibir"), .Item("Peso"), _
                        .Item("FechaAlta"), .Item("FechaBaja"), .Item("CantidadPorCaja"), _
                        .Item("Ubicacion"), .Item("CodigoBarras_ean13"), .Item("CodigoArticuloDelProveedor"), _
                        DESCT, DESCA, .Item("Imagen"), .Item("Imagen1"), .Item("Imagen2"), _
                        .Item("OcultarEnVentas"), .Item("CantidadBaseDeFabricacion"), .Item("FechaCalculoDelCoste"), _
                        .Item("CosteCalculado"), .Item("ControlParlotserie"), .Item("Garantia"), _
                        .Item("CantidadPorPalet"), .Item("NoEtiqueta"), .Item("Obsoleto"), .Item("OcultarEnCompras"), _
                        .Item("EnInternet"), .Item("Margen"), .Item("TipoMargen"), .Item("Redondeo"), _
                        .Item("EnEscaparate"), .Item("Novedad"), .Item("TipoEtiqueta"), .Item("Descatalogado"), _
                        .Item("FechaDescatalogado"), .Item("TipoReparto"), .Item("CodigoReparto"), _
                        .Item("FechaUltimaModificacionImagen1"), .Item("FechaUltimaModificacionImagen2"), _
                        .Item("FechaUltimaModificacionImagen3"), .Item("DevolucionACentral"), _
                        .Item("OcultarEnTPV"), .Item("TipoIvaTienda"), .Item("TipoTienda"), _
                        .Item("FechaNovedad"), .Item("CantidadPorCajaDistribucion"), _
                        .Item("CantidadPorCajaCompras"), .Item("TratamientoPeso"), _
                        .Item("ArticulosExtendidoFecha1"), .Item("ArticulosExtendidoFecha2"), .Item("ArticulosExtendidoFecha3"), _
                        .Item("ArticulosExtendidoObservaciones1"), .Item("ArticulosExtendidoObservaciones2"), .Item("ArticulosExtendidoObservaciones3"), _
                        .Item("ArticulosExtendidoNombre1"), .Item("ArticulosExtendidoNombre2"), .Item("ArticulosExtendidoNombre3"), _
                        .Item("ArticulosExtendidoNombreEx1"), .Item("ArticulosExtendidoNombreEx2"), _
                        .Item("ArticulosExtendidoNumerador1"), .Item("ArticulosExtendidoNumerador2"), .Item("ArticulosExtendidoNumerador3"), _
                        .Item("ArticulosExtendidoAcumulado1"), .Item("ArticulosExtendidoAcumulado2"), .Item("ArticulosExtendidoAcumulado3"), _
                        .Item("ArticulosExtendidoBooleano1"), .Item("ArticulosExtendidoBooleano2"), .Item("ArticulosExtendidoBooleano3"), _
                        .Item("IdOfertaProveedorHabitual"), .Item("CodigoBarras_ean13_Secundario"), .Item("AlmacenReposicion"), .Item("CantidadMinimaCompras"), _
                        .Item("ArticulosExtendidoHtml1"), .Item("ArticulosExtendidoHtml2"), .Item("ArticulosExtendidoHtml3"), .Item("ArticulosExtendidoHtml4"), .Item("ArticulosExtendidoHtml5"), _
                        .Item("ArticulosExtendidoHtml6"), .Item("ArticulosExtendidoHtml7"), .Item("ArticulosExtendidoHtml8"), .Item("ArticulosExtendidoHtml9"), _
                        .Item("ArticulosExtendidoHtml10"), .Item("ArticulosExtendidoHtml11"), .Item("ArticulosExtendidoHtml12"), .Item("ArticulosExtendidoHtml13"), _
                        .Item("ArticulosExtendidoHtml14"), .Item("ArticulosExtendidoHtml15"), .Item("ArticulosExtendidoHtml16"), .Item("ArticulosExtendidoHtml17"), _
                        .Item("ArticulosExtendidoHtml18"), .Item("CantidadMinimaComprasTiendas"), sError)

                    ' sMsg is replaced by the save's error text, so any text appended earlier by
                    ' the dependency routines is dropped. The result then depends only on this
                    ' save.
                    sMsg = sError

                    'El stock solo si lo damos de alta
                    'solo lo pueden dar de alta los den tienda, so lo devuelvo al layout anterior sin almacen
                    'ya no está integrado en el alta del articulo en el SaveRow sino que se da de alta a la vez en 
                    'la tablas de stocks
                    If Nuevo AndAlso sError = "" Then
                        ' The stock row is created only for a new article whose save reported no
                        ' error. Its warehouse is the store number, and every quantity starts at
                        ' zero.
                        sSQL = "INSERT INTO Stocks (CodigoDeArticulo,Almacen,Modelo,StockReal,StockReservado,PendienteServir,PendienteRecibir)"
                        ' NumeroDeTienda is concatenated without quotes, so it goes in as a
                        ' numeric literal.
                        sSQL &= " VALUES ('" & Replace(.Item("CodigoDeArticulo"), "'", "''") & "'," & dttTienda.Rows(0).Item("NumeroDeTienda") & ","

                        ' A null model is written as SQL null, otherwise the model code is written
                        ' as a quoted N'' literal with its single quotes doubled.
                        If .Item("Modelo") Is DBNull.Value Then
                            sSQL &= "null,0,0,0,0)"
                        Else
                            sSQL &= "N'" & Replace(.Item("Modelo"), "'", "''") & "',0,0,0,0)"
                        End If

                        Aplicacion.ExecuteSQL(sSQL)
                    End If


                    If sError = "" Then
                        ' After a successful save, the chosen description (for the
                        ' master-franchise update, the local one) is copied to every non-family
                        ' TPV configuration row for this article. If no such row exists, nothing
                        ' changes.
                        sSQL = "UPDATE  TpvArticulosConfiguracion SET "
                        If DESC Is DBNull.Value Then
                            sSQL &= "Descripcion=null"
                        Else
                            sSQL &= "Descripcion=N'" & Replace(DESC, "'", "''") & "'"
                        End If

                        sSQL &= " WHERE EsFamilia=0 AND CodigoDeArticulo=N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & "'"
                        Aplicacion.ExecuteSQL(sSQL)
                    End If

                End With

            Else
                ' No remote row came back. sMsg is only overwritten when the service reported an
                ' error, so with no error text it keeps whatever the caller passed in.
                If sError <> "" Then sMsg = sError
            End If
        Catch ex As Exception
            ' Any exception, including one raised inside the Sincronizar call or the SQL helpers,
            ' ends the process. Its message becomes sMsg, so the method returns False.
            sMsg = ex.Message
        End Try

        ' Success means an empty sMsg. Both the early Return False paths and a non-empty error
        ' leave it non-empty.
        Return (sMsg = "")

    End Function

#End Region


End Class
