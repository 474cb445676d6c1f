' Pulls one model article from the web service `oweb` and writes it into the local database
' through `Sincronizar.AltaModificacionArticuloModelo`. It inserts when no local `ArticulosModelo`
' row has that code and updates otherwise. Before the write, the first row of `dttTienda` decides
' which cost prices are used, whether the supplier and VAT type are replaced by store values, and
' which language the descriptions come from. Any breakdown type (`TiposDeDesglose`) or
' distribution type (`TiposDeReparto`) that the article refers to is created locally first, and
' the article is not written if that fails. Errors come back as text in `sMsg`, and the Boolean
' result is True exactly when `sMsg` ends up empty.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Net.Mail
Imports System.Web.Mail
Imports System.Security
Imports System.Diagnostics.EventLog
Imports System.Timers
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Runtime.InteropServices

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase
    ''' <summary>
    ''' Expects `dttTienda` to have at least one row and to contain every store column read below;
    ''' otherwise the Catch turns the error into `sMsg`. `sMsg` is both input and output. When the
    ''' service returns no rows and `sCadena` is empty, `sMsg` keeps the value it was passed with,
    ''' so a leftover message from the caller makes this call return False.
    ''' </summary>
    Private Shared Function GrabarArticulosModelo(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        ' Passed to the web service calls and the sync call; on the normal and no-data paths its
        ' final text becomes `sMsg`.
        Dim sCadena As String = ""
        Dim dttArticulosMaster As DataTable
        Dim bInsert As Boolean
        Dim dtArtMaester As DataTable
        Dim PrecioCosteMedio As Double
        Dim PrecioCosteReal As Double
        Dim PrecioCosteStandard As Double
        Dim strDescripcion As String
        Dim strDescripcionAbreviada As String
        Dim strDescripcionTecnica As String
        Dim dttTiposDeDesgloseTiendas As DataTable
        Dim dttTiposDeTipoRepartoTiendas As DataTable
        Dim dttArticulosDescripcionIdiomaTiendas As DataTable
        Try
            ' Every "|" becomes "/" before the code is sent, so "A|01" is requested as "A/01". The
            ' converted code is also used for the translation request further down.
            sCodigo = Replace(sCodigo, "|", "/")
            ' `Copy` gives a table detached from the returned DataSet. Only the first table is
            ' used, and below only its first row.
            dttArticulosMaster = oweb.ObtenerArticulosModelo(Aplicacion.IdClienteSydeRel, sCodigo, sCadena).Tables(0).Copy()
            If Not (dttArticulosMaster Is Nothing) AndAlso dttArticulosMaster.Rows.Count > 0 Then
                With dttArticulosMaster
                    ' Single quotes are doubled so a code containing a quote stays one SQL string
                    ' literal. The result of this lookup decides between insert and update.
                    dtArtMaester = Aplicacion.ExecuteSQL2DT("SELECT * FROM ArticulosModelo " & _
                        "WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'")
                    ' A null result is treated like an empty table, so a failed lookup leads to an
                    ' insert attempt.
                    If dtArtMaester Is Nothing OrElse dtArtMaester.Rows.Count = 0 Then
                        bInsert = True
                    Else
                        bInsert = False
                    End If

                    ' All three costs start at 0, so a source that turns out to be null leaves a
                    ' zero cost.
                    PrecioCosteMedio = 0
                    PrecioCosteStandard = 0
                    PrecioCosteReal = 0
                    ' Each store column holds a rule, not a price. "PCM", "PCR" or "PCS" (in any
                    ' letter case, because of `ToUpper`) picks the article's medium, real or
                    ' standard cost; any other text is read as a tariff name. For example, a store
                    ' value "pcs" puts the article's `PrecioCosteStandard` into
                    ' `PrecioCosteMedio`.
                    If Not IsDBNull(dttTienda.Rows(0)("PrecioCosteMedio")) AndAlso dttTienda.Rows(0)("PrecioCosteMedio") <> "" Then
                        Select Case dttTienda.Rows(0)("PrecioCosteMedio").ToString.ToUpper
                            Case "PCM"
                                If IsDBNull(.Rows(0)("PrecioCosteMedio")) Then
                                    PrecioCosteMedio = 0
                                Else
                                    PrecioCosteMedio = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"
                                If IsDBNull(.Rows(0)("PrecioCosteReal")) Then
                                    PrecioCosteMedio = 0
                                Else
                                    PrecioCosteMedio = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"
                                If IsDBNull(.Rows(0)("PrecioCosteStandard")) Then
                                    PrecioCosteMedio = 0
                                Else
                                    PrecioCosteMedio = .Rows(0)("PrecioCosteStandard")
                                End If
                            ' For a tariff name such as "ABC", the price comes from `Tarifas` for
                            ' this article and that tariff; a NULL price is mapped to 0 in the SQL
                            ' itself.
                            Case Else
                                PrecioCosteMedio = Aplicacion.ExecuteScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(CStr(dttTienda.Rows(0)("PrecioCosteMedio")), "'", "''") & "'")
                        End Select
                    Else
                        ' With no store rule, the article's own medium cost is used, or 0 if it is
                        ' null.
                        If Not IsDBNull(.Rows(0)("PrecioCosteMedio")) Then
                            PrecioCosteMedio = .Rows(0)("PrecioCosteMedio")
                        End If
                    End If

                    ' Same rule as the medium cost. A store value "PCM" here copies the article's
                    ' `PrecioCosteMedio` into `PrecioCosteStandard`.
                    If Not IsDBNull(dttTienda.Rows(0)("PrecioCosteStandard")) AndAlso dttTienda.Rows(0)("PrecioCosteStandard") <> "" Then
                        Select Case dttTienda.Rows(0)("PrecioCosteStandard").ToString.ToUpper
                            Case "PCM"
                                If IsDBNull(.Rows(0)("PrecioCosteMedio")) Then
                                    PrecioCosteStandard = 0
                                Else
                                    PrecioCosteStandard = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"
                                If IsDBNull(.Rows(0)("PrecioCosteReal")) Then
                                    PrecioCosteStandard = 0
                                Else
                                    PrecioCosteStandard = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"
                                If IsDBNull(.Rows(0)("PrecioCosteStandard")) Then
                                    PrecioCosteStandard = 0
                                Else
                                    PrecioCosteStandard = .Rows(0)("PrecioCosteStandard")
                                End If
                            Case Else
                                PrecioCosteStandard = Aplicacion.ExecuteScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(CStr(dttTienda.Rows(0)("PrecioCosteStandard")), "'", "''") & "'")
                        End Select
                    Else
                        ' With no store rule, the article's own standard cost is kept, or 0 if it
                        ' is null.
                        If Not IsDBNull(.Rows(0)("PrecioCosteStandard")) Then
                            PrecioCosteStandard = .Rows(0)("PrecioCosteStandard")
                        End If
                    End If

                    ' Same rule again, this time for the real cost. A store value "PCR" keeps the
                    ' article's own `PrecioCosteReal`.
                    If Not IsDBNull(dttTienda.Rows(0)("PrecioCosteReal")) AndAlso dttTienda.Rows(0)("PrecioCosteReal") <> "" Then
                        Select Case dttTienda.Rows(0)("PrecioCosteReal").ToString.ToUpper
                            Case "PCM"
                                If IsDBNull(.Rows(0)("PrecioCosteMedio")) Then
                                    PrecioCosteReal = 0
                                Else
                                    PrecioCosteReal = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"
                                If IsDBNull(.Rows(0)("PrecioCosteReal")) Then
                                    PrecioCosteReal = 0
                                Else
                                    PrecioCosteReal = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"
                                If IsDBNull(.Rows(0)("PrecioCosteStandard")) Then
                                    PrecioCosteReal = 0
                                Else
                                    PrecioCosteReal = .Rows(0)("PrecioCosteStandard")
                                End If
                            Case Else
                                PrecioCosteReal = Aplicacion.ExecuteScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(CStr(dttTienda.Rows(0)("PrecioCosteReal")), "'", "''") & "'")
                        End Select
                    Else
                        ' With no store rule, the article's own real cost is kept, or 0 if it is
                        ' null.
                        If Not IsDBNull(.Rows(0)("PrecioCosteReal")) Then
                            PrecioCosteReal = .Rows(0)("PrecioCosteReal")
                        End If
                    End If

                    ' Starts False and becomes True only in the If below.
                    Dim bSincronizarProveedores As Boolean
                    ' `OrElse` stops evaluation when `SincronizarProveedores` is null, so `Not` is
                    ' never applied to `DBNull`. The supplier is overridden when that flag is null
                    ' or False and the store has a non-null `ProveedorAsociado`.
                    If (IsDBNull(dttTienda.Rows(0)("SincronizarProveedores")) OrElse Not dttTienda.Rows(0)("SincronizarProveedores")) AndAlso Not IsDBNull(dttTienda.Rows(0)("ProveedorAsociado")) Then
                        bSincronizarProveedores = True
                    End If

                    If bSincronizarProveedores Then
                        ' The change is made in the copied table only, and it reaches the database
                        ' through the `ProveedorHabitual` argument of the sync call.
                        .Rows(0)("ProveedorHabitual") = dttTienda.Rows(0)("ProveedorAsociado")
                    End If

                    'Tipo de Iva
                    Dim strPar As String = "SELECT CASE WHEN Valor IS NULL THEN 'N' ELSE Valor END FROM " & _
                        "EmpresaParametros WHERE Seccion='Archivo' AND Clave='ArticulosVerTipoIvaTienda'"
                    ' The parameter is read through the web service, not from the local database.
                    ' The CASE turns a NULL value into "N".
                    Dim sArticulosVerTipoIvaTienda As String = oweb.ObtenerValor(Aplicacion.IdClienteSydeRel, strPar)
                    ' "s" and "S" both enable the store VAT type. `TipoIva` is replaced only when
                    ' `TipoIvaTienda` is not null.
                    If sArticulosVerTipoIvaTienda <> "" AndAlso sArticulosVerTipoIvaTienda.ToUpper = "S" AndAlso Not IsDBNull(.Rows(0)("TipoIvaTienda")) Then
                        .Rows(0)("TipoIva") = .Rows(0)("TipoIvaTienda")
                    End If

                    'Comprobamos que no tenga matriz asociada, si es así deberán insertarse primero esos datos
                    If Not IsDBNull(.Rows(0)("IdMatriz")) AndAlso .Rows(0)("IdMatriz") <> "" Then
                        ' Check, create if absent, then check again. The article is written only
                        ' if its breakdown matrix exists locally.
                        dttTiposDeDesgloseTiendas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose " & _
                            "WHERE Matriz=N'" & Replace(.Rows(0)("IdMatriz"), "'", "''") & "'")
                        If dttTiposDeDesgloseTiendas Is Nothing OrElse dttTiposDeDesgloseTiendas.Rows.Count = 0 Then
                            ' Any message from the creation attempt is appended to `sMsg`.
                            GrabarTiposDeDesglose(.Rows(0)("IdMatriz"), sMsg)
                        End If

                        ' This second query is what proves the creation worked, because
                        ' `GrabarTiposDeDesglose`'s own return value is not read.
                        dttTiposDeDesgloseTiendas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose " & _
                            "WHERE Matriz=N'" & Replace(.Rows(0)("IdMatriz"), "'", "''") & "'")

                        If dttTiposDeDesgloseTiendas Is Nothing OrElse dttTiposDeDesgloseTiendas.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta el TiposDeDesglose en ArticulosModelo: " & .Rows(0)("IdMatriz") & " para el modelo: " & .Rows(0)("CodigoDeArticulo")
                            ' `Return Nothing` in a Boolean function yields False. `sMsg` keeps
                            ' the appended text, and the article is not written.
                            Return Nothing
                        End If
                    End If

                    'Comprobamos que no tenga Codigo Reparto asociado, si es así deberán insertarse primero esos datos
                    If Not IsDBNull(.Rows(0)("CodigoReparto")) AndAlso .Rows(0)("CodigoReparto") <> "" Then
                        ' Same check, create and re-check sequence as for the matrix, keyed on
                        ' `CodigoReparto`.
                        dttTiposDeTipoRepartoTiendas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeReparto " & _
                            "WHERE TipoDeReparto=N'" & Replace(.Rows(0)("CodigoReparto"), "'", "''") & "'")
                        If dttTiposDeTipoRepartoTiendas Is Nothing OrElse dttTiposDeTipoRepartoTiendas.Rows.Count = 0 Then
                            ' Its result is judged only by the re-query that follows.
                            GrabarTiposDeReparto(.Rows(0)("CodigoReparto"), sMsg)
                        End If

                        dttTiposDeTipoRepartoTiendas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeReparto " & _
                            "WHERE TipoDeReparto=N'" & Replace(.Rows(0)("CodigoReparto"), "'", "''") & "'")

                        If dttTiposDeTipoRepartoTiendas Is Nothing OrElse dttTiposDeTipoRepartoTiendas.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta el TipoDeReparto: " & .Rows(0)("CodigoReparto") & " para el artículo: " & .Rows(0)("CodigoDeArticulo")
                            ' Returns False without writing the article, leaving the explanation
                            ' in `sMsg`.
                            Return Nothing
                        End If
                    End If

                    'Traducciones
                    If Not IsDBNull(dttTienda.Rows(0)("Idioma")) AndAlso dttTienda.Rows(0)("Idioma") <> "" Then
                        ' The empty Catch means any failure while fetching translations is
                        ' ignored, and the descriptions from the master row stay in place.
                        Try
                            ' Uses the code after the "|" to "/" conversion and the store's
                            ' language value.
                            dttArticulosDescripcionIdiomaTiendas = oweb.ObtenerArticulosDescripcionIdioma(Aplicacion.IdClienteSydeRel, sCodigo, dttTienda.Rows(0)("Idioma"), sCadena).Tables(0).Copy()
                            If Not (dttArticulosDescripcionIdiomaTiendas Is Nothing) Then
                                If dttArticulosDescripcionIdiomaTiendas.Rows.Count > 0 Then
                                    ' Each translated field replaces its original only when it is
                                    ' non-null and non-empty, so a partial translation gives a mix
                                    ' of translated and original texts.
                                    If Not IsDBNull(dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionIdioma")) AndAlso _
                                    dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionIdioma") <> "" Then
                                        .Rows(0)("Descripcion") = dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionIdioma")
                                    End If
                                    If Not IsDBNull(dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionTecnicaIdioma")) AndAlso _
                                    dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionTecnicaIdioma") <> "" Then
                                        .Rows(0)("DescripcionTecnica") = dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionTecnicaIdioma")
                                    End If
                                    If Not IsDBNull(dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionAbreviadaIdioma")) AndAlso _
                                    dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionAbreviadaIdioma") <> "" Then
                                        .Rows(0)("DescripcionAbreviada") = dttArticulosDescripcionIdiomaTiendas.Rows(0)("DescripcionAbreviadaIdioma")
                                    End If
                                End If
                            End If
                        Catch exc As Exception
                        End Try
                    End If
                    ' A `DBNull` description becomes "", so the sync call always receives strings
                    ' for the three description fields.
                    strDescripcion = IIf(.Rows(0)("Descripcion") Is DBNull.Value, "", .Rows(0)("Descripcion"))
                    strDescripcionTecnica = IIf(.Rows(0)("DescripcionTecnica") Is DBNull.Value, "", .Rows(0)("DescripcionTecnica"))
                    strDescripcionAbreviada = IIf(.Rows(0)("DescripcionAbreviada") Is DBNull.Value, "", .Rows(0)("DescripcionAbreviada"))
                    ' When `bMasterFranquicia` is set and the article already exists locally, the
                    ' local descriptions from `dtArtMaester` are kept. Remote and translated text
                    ' then only reaches new articles.
                    If bMasterFranquicia AndAlso Not bInsert Then
                        strDescripcion = IIf(dtArtMaester.Rows(0)("Descripcion") Is DBNull.Value, "", dtArtMaester.Rows(0)("Descripcion"))
                        strDescripcionTecnica = IIf(dtArtMaester.Rows(0)("DescripcionTecnica") Is DBNull.Value, "", dtArtMaester.Rows(0)("DescripcionTecnica"))
                        strDescripcionAbreviada = IIf(dtArtMaester.Rows(0)("DescripcionAbreviada") Is DBNull.Value, "", dtArtMaester.Rows(0)("DescripcionAbreviada"))
                    End If

                    ' Values are taken from the first row, which now includes the supplier, VAT
                    ' and description overrides made above. The three costs and descriptions
                    ' computed in this method replace the raw columns of the same names. `bInsert`
                    ' selects insert or update.
                    Sincronizar.AltaModificacionArticuloModelo(bInsert, .Rows(0)("CodigoDeArticulo"), strDescripcion, .Rows(0)("Familia"), .Rows(0)("Subfamilia"), .Rows(0)("Fabricante"), .Rows(0)("Marca"), .Rows(0)("Temporada"), .Rows(0)("IdMatriz"), .Rows(0)("Modelo"), .Rows(0)("Color"), .Rows(0)("Talla"), PrecioCosteReal, PrecioCosteMedio, PrecioCosteStandard, .Rows(0)("TipoIva"), .Rows(0)("StockMinimo"), .Rows(0)("UnidadDeMedida"), .Rows(0)("TratarStock"), .Rows(0)("ProveedorHabitual"), .Rows(0)("CantidadPteServir"), .Rows(0)("CantidadPteRecibir"), .Rows(0)("Peso"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("CantidadPorCaja"), .Rows(0)("Ubicacion"), .Rows(0)("CodigoBarras_ean13"), .Rows(0)("CodigoArticuloDelProveedor"), strDescripcionTecnica, strDescripcionAbreviada, .Rows(0)("Imagen"), .Rows(0)("Imagen1"), .Rows(0)("Imagen2"), .Rows(0)("OcultarEnVentas"), .Rows(0)("CantidadBaseDeFabricacion"), .Rows(0)("FechaCalculoDelCoste"), .Rows(0)("CosteCalculado"), .Rows(0)("ControlParlotserie"), .Rows(0)("Garantia"), .Rows(0)("CantidadPorPalet"), .Rows(0)("NoEtiqueta"), .Rows(0)("Obsoleto"), .Rows(0)("OcultarEnCompras"), .Rows(0)("EnInternet"), .Rows(0)("Margen"), .Rows(0)("TipoMargen"), .Rows(0)("Redondeo"), .Rows(0)("EnEscaparate"), .Rows(0)("Novedad"), .Rows(0)("TipoEtiqueta"), .Rows(0)("Descatalogado"), .Rows(0)("FechaDescatalogado"), .Rows(0)("TipoReparto"), .Rows(0)("CodigoReparto"), .Rows(0)("FechaUltimaModificacionImagen1"), .Rows(0)("FechaUltimaModificacionImagen2"), .Rows(0)("FechaUltimaModificacionImagen3"), .Rows(0)("DevolucionACentral"), .Rows(0)("OcultarEnTPV"), .Rows(0)("TipoIvaTienda"), .Rows(0)("TipoTienda"), .Rows(0)("FechaNovedad"), .Rows(0)("CantidadPorCajaDistribucion"), .Rows(0)("CantidadPorCajaCompras"), .Rows(0)("TratamientoPeso"), .Rows(0)("ArticulosExtendidoFecha1"), .Rows(0)("ArticulosExtendidoFecha2"), .Rows(0)("ArticulosExtendidoFecha3"), .Rows(0)("ArticulosExtendidoObservaciones1"), .Rows(0)("ArticulosExtendidoObservaciones2"), .Rows(0)("ArticulosExtendidoObservaciones3"), .Rows(0)("ArticulosExtendidoNombre1"), .Rows(0)("ArticulosExtendidoNombre2"), .Rows(0)("ArticulosExtendidoNombre3"), .Rows(0)("ArticulosExtendidoNombreEx1"), .Rows(0)("ArticulosExtendidoNombreEx2"), .Rows(0)("ArticulosExtendidoNumerador1"), .Rows(0)("ArticulosExtendidoNumerador2"), .Rows(0)("ArticulosExtendidoNumerador3"), .Rows(0)("ArticulosExtendidoAcumulado1"), .Rows(0)("ArticulosExtendidoAcumulado2"), .Rows(0)("ArticulosExtendidoAcumulado3"), .Rows(0)("ArticulosExtendidoBooleano1"), .Rows(0)("ArticulosExtendidoBooleano2"), .Rows(0)("ArticulosExtendidoBooleano3"), .Rows(0)("IdOfertaProveedorHabitual"), .Rows(0)("CodigoBarras_ean13_Secundario"), .Rows(0)("AlmacenReposicion"), .Rows(0)("CantidadMinimaCompras"), .Rows(0)("ArticulosExtendidoHtml1"), .Rows(0)("ArticulosExtendidoHtml2"), .Rows(0)("ArticulosExtendidoHtml3"), .Rows(0)("ArticulosExtendidoHtml4"), .Rows(0)("ArticulosExtendidoHtml5"), .Rows(0)("ArticulosExtendidoHtml6"), .Rows(0)("ArticulosExtendidoHtml7"), .Rows(0)("ArticulosExtendidoHtml8"), .Rows(0)("ArticulosExtendidoHtml9"), .Rows(0)("ArticulosExtendidoHtml10"), .Rows(0)("ArticulosExtendidoHtml11"), .Rows(0)("ArticulosExtendidoHtml12"), .Rows(0)("ArticulosExtendidoHtml13"), .Rows(0)("ArticulosExtendidoHtml14"), .Rows(0)("ArticulosExtendidoHtml15"), .Rows(0)("ArticulosExtendidoHtml16"), .Rows(0)("ArticulosExtendidoHtml17"), .Rows(0)("ArticulosExtendidoHtml18"), .Rows(0)("CantidadMinimaComprasTiendas"), sCadena)
                End With

                ' This overwrites `sMsg` with `sCadena`, so any text that `GrabarTiposDeDesglose`
                ' or `GrabarTiposDeReparto` appended earlier in this call is replaced.
                sMsg = sCadena
            Else
                ' When the service returns no rows, `sMsg` changes only if the service reported
                ' text. An empty result with no text leaves `sMsg` as passed.
                If sCadena <> "" Then
                    sMsg = sCadena
                End If
            End If
        Catch objException As Exception
            ' Any exception replaces `sMsg` with its message, for example a missing store column
            ' or a price that cannot convert to Double, so the call reports failure.
            sMsg = objException.Message
        End Try
        ' Success is measured only by the message: True exactly when `sMsg` is empty, whichever
        ' path was taken.
        Return sMsg = ""
    End Function
End Class
