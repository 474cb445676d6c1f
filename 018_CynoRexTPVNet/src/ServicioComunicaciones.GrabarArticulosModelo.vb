' Copies one model article from the central web service into the local ArticulosModelo table,
' either inserting it or updating the existing row. It reads the article's row from the service
' and adjusts that row in memory. The adjustments resolve three cost prices according to the shop
' settings in Aplicacion.dttTienda, possibly replace the habitual supplier and VAT type, and can
' swap in localized descriptions. Before saving, it makes sure the referenced breakdown matrix and
' distribution type exist locally, creating them through GrabarTiposDeDesglose and
' GrabarTiposDeReparto when missing. The finished values go to AltaModificacionArticuloModelo in
' one call. Success is reported only through sMsg, and the Boolean result is simply whether sMsg
' ends up empty.
Imports System.Data

Partial Public Class ServicioComunicaciones
    ''' <summary>
    ''' sMsg is both input and output: the method returns True only when sMsg is empty at the end.
    ''' If the service returns no rows and no error, a non-empty sMsg passed in is left untouched,
    ''' so the call returns False.
    ''' </summary>
    Public Shared Function GrabarArticulosModelo(ByVal sCodigo As String, ByRef sMsg As String) As Boolean

        Try
            Dim sError As String = ""

            ' Pipes in the code are sent to the service as slashes; for example "A|B" is requested
            ' as "A/B".
            sCodigo = Replace(sCodigo, "|", "/")
            Dim dttArticuloModelo As DataTable

            ' Copy detaches the table from the service's DataSet so row 0 can be edited freely
            ' below. If the service returns no DataSet or no table, the resulting exception lands
            ' in the outer Catch and becomes sMsg.
            dttArticuloModelo = Aplicacion.WS.ObtenerArticulosModelo(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            ' Only row 0 is ever used; any further rows returned by the service are ignored.
            If Not dttArticuloModelo Is Nothing AndAlso dttArticuloModelo.Rows.Count > 0 Then
                With dttArticuloModelo

                    ' Looks up the local row by the code the service returned, not by sCodigo,
                    ' with single quotes doubled for the SQL literal. The result decides insert
                    ' versus update and, for master franchises, supplies the descriptions to keep.
                    Dim dttArticuloModeloModifOficina As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False, True)

                    ' bAlta is True when the lookup returned Nothing or zero rows, meaning the
                    ' article is inserted; otherwise it is updated.
                    Dim bAlta As Boolean = Not (dttArticuloModeloModifOficina IsNot Nothing AndAlso dttArticuloModeloModifOficina.Rows.Count <> 0)

                    Dim dblPrecioCosteMedio As Double = 0
                    Dim dblPrecioCosteStandard As Double = 0
                    Dim dblPrecioCosteReal As Double = 0

                    ' The shop's PrecioCosteMedio setting chooses where the local average cost
                    ' comes from. "PCM", "PCR" and "PCS" (matched case-insensitively through
                    ' ToUpper) pick the service row's average, real or standard cost. Any other
                    ' non-empty value is used as a tariff code. For example, a setting of "pcr"
                    ' makes the local average cost equal the service's PrecioCosteReal. A DBNull
                    ' source column yields 0.
                    If Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio") IsNot System.DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio") <> "" Then

                        Select Case Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio").ToString.ToUpper
                            Case "PCM"

                                If .Rows(0)("PrecioCosteMedio") Is System.DBNull.Value Then
                                    dblPrecioCosteMedio = 0
                                Else
                                    dblPrecioCosteMedio = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"

                                If .Rows(0)("PrecioCosteReal") Is System.DBNull.Value Then
                                    dblPrecioCosteMedio = 0
                                Else
                                    dblPrecioCosteMedio = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"

                                If .Rows(0)("PrecioCosteStandard") Is System.DBNull.Value Then
                                    dblPrecioCosteMedio = 0
                                Else
                                    dblPrecioCosteMedio = .Rows(0)("PrecioCosteStandard")
                                End If
                            Case Else

                                ' Tariff case: reads Precio from the local Tarifas table for this
                                ' article and the tariff named by the shop setting; the SQL CASE
                                ' turns a NULL price into 0.
                                dblPrecioCosteMedio = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(Aplicacion.dttTienda.Rows(0)("PrecioCosteMedio"), "'", "''") & "'", True)

                        End Select
                    Else
                        ' With no shop setting, the service's own average cost is used, and the
                        ' variable stays 0 when that value is DBNull.
                        If .Rows(0)("PrecioCosteMedio") IsNot System.DBNull.Value Then dblPrecioCosteMedio = .Rows(0)("PrecioCosteMedio")
                    End If

                    ' Same selection scheme as for the average cost, driven by the shop's
                    ' PrecioCosteStandard setting and producing the local standard cost.
                    If Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard") IsNot System.DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard") <> "" Then

                        Select Case Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard").ToString.ToUpper
                            Case "PCM"

                                If .Rows(0)("PrecioCosteMedio") Is System.DBNull.Value Then
                                    dblPrecioCosteStandard = 0
                                Else
                                    dblPrecioCosteStandard = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"

                                If .Rows(0)("PrecioCosteReal") Is System.DBNull.Value Then
                                    dblPrecioCosteStandard = 0
                                Else
                                    dblPrecioCosteStandard = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"

                                If .Rows(0)("PrecioCosteStandard") Is System.DBNull.Value Then
                                    dblPrecioCosteStandard = 0
                                Else
                                    dblPrecioCosteStandard = .Rows(0)("PrecioCosteStandard")
                                End If
                            Case Else

                                dblPrecioCosteStandard = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(Aplicacion.dttTienda.Rows(0)("PrecioCosteStandard"), "'", "''") & "'", True)

                        End Select
                    Else
                        ' With no shop setting, the service's standard cost is kept as is, or 0
                        ' when it is DBNull.
                        If .Rows(0)("PrecioCosteStandard") IsNot System.DBNull.Value Then dblPrecioCosteStandard = .Rows(0)("PrecioCosteStandard")
                    End If

                    ' Same selection scheme again, driven by the shop's PrecioCosteReal setting
                    ' and producing the local real cost.
                    If Aplicacion.dttTienda.Rows(0)("PrecioCosteReal") IsNot System.DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("PrecioCosteReal") <> "" Then

                        Select Case Aplicacion.dttTienda.Rows(0)("PrecioCosteReal").ToString.ToUpper
                            Case "PCM"

                                If .Rows(0)("PrecioCosteMedio") Is System.DBNull.Value Then
                                    dblPrecioCosteReal = 0
                                Else
                                    dblPrecioCosteReal = .Rows(0)("PrecioCosteMedio")
                                End If
                            Case "PCR"

                                If .Rows(0)("PrecioCosteReal") Is System.DBNull.Value Then
                                    dblPrecioCosteReal = 0
                                Else
                                    dblPrecioCosteReal = .Rows(0)("PrecioCosteReal")
                                End If
                            Case "PCS"

                                If .Rows(0)("PrecioCosteStandard") Is System.DBNull.Value Then
                                    dblPrecioCosteReal = 0
                                Else

                                    dblPrecioCosteReal = .Rows(0)("PrecioCosteStandard")
                                End If

                            Case Else
                                dblPrecioCosteReal = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END AS Precio FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(Aplicacion.dttTienda.Rows(0)("PrecioCosteReal"), "'", "''") & "'", True)

                        End Select
                    Else
                        ' With no shop setting, the service's real cost is kept as is, or 0 when
                        ' it is DBNull.
                        If .Rows(0)("PrecioCosteReal") IsNot System.DBNull.Value Then dblPrecioCosteReal = .Rows(0)("PrecioCosteReal")
                    End If

                    ' When the shop does not synchronize suppliers (setting is DBNull or False)
                    ' and has an associated supplier, that supplier overwrites ProveedorHabitual
                    ' in the in-memory row before it is saved.
                    If (Aplicacion.dttTienda.Rows(0)("SincronizarProveedores") Is System.DBNull.Value OrElse Not Aplicacion.dttTienda.Rows(0)("SincronizarProveedores")) AndAlso (Aplicacion.dttTienda.Rows(0)("ProveedorAsociado") IsNot System.DBNull.Value) Then
                        .Rows(0)("ProveedorHabitual") = Aplicacion.dttTienda.Rows(0)("ProveedorAsociado")
                    End If

                    ' This query is run by the central service through ObtenerValor, not against
                    ' the local database; a NULL Valor comes back as 'N'.
                    Dim sSQL As String = "SELECT CASE WHEN Valor IS NULL THEN 'N' ELSE Valor END FROM EmpresaParametros WHERE Seccion='Archivo' AND Clave='ArticulosVerTipoIvaTienda'"
                    Dim sValor As String = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, sSQL)
                    ' Only a value of "S" (any case) copies TipoIvaTienda into TipoIva, and only
                    ' when TipoIvaTienda is not DBNull. Any other value, or an empty result,
                    ' leaves TipoIva as sent by the service.
                    If sValor <> "" Then
                        If sValor.ToUpper = "S" Then
                            If Not .Rows(0)("TipoIvaTienda") Is System.DBNull.Value Then
                                .Rows(0)("TipoIva") = .Rows(0)("TipoIvaTienda")
                            End If
                        End If
                    End If


                    ' A model with a breakdown matrix needs that matrix in the local
                    ' TiposDeDesglose table. If it is missing, it is fetched once and the table is
                    ' queried again. If it is still missing, the article is not saved and the
                    ' method returns False.
                    If Not .Rows(0)("IdMatriz") Is System.DBNull.Value AndAlso .Rows(0)("IdMatriz") <> "" Then
                        Dim dttTiposDeDesglose As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose WHERE Matriz=N'" & Replace(.Rows(0)("IdMatriz"), "'", "''") & "'", False, True)
                        If dttTiposDeDesglose Is Nothing OrElse dttTiposDeDesglose.Rows.Count = 0 Then
                            GrabarTiposDeDesglose(.Rows(0)("IdMatriz"), sMsg)
                        End If

                        dttTiposDeDesglose = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose WHERE Matriz=N'" & Replace(.Rows(0)("IdMatriz"), "'", "''") & "'", False, True)
                        If dttTiposDeDesglose Is Nothing OrElse dttTiposDeDesglose.Rows.Count = 0 Then
                            ' Appended with &= so earlier text in sMsg is kept; the leading spaces
                            ' separate consecutive messages.
                            sMsg &= "   No se ha podido dar de alta el TiposDeDesglose: " & .Rows(0)("IdMatriz") & " para el modelo: " & .Rows(0)("CodigoDeArticulo")
                            Return False
                        End If

                    End If

                    ' Same rule for the distribution type: it must exist locally in
                    ' TiposDeReparto, otherwise the article is not saved.
                    If Not .Rows(0)("CodigoReparto") Is System.DBNull.Value AndAlso .Rows(0)("CodigoReparto") <> "" Then
                        Dim dttTiposDeReparto As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeReparto WHERE TipoDeReparto=N'" & Replace(.Rows(0)("CodigoReparto"), "'", "''") & "'", False, True)
                        If dttTiposDeReparto Is Nothing OrElse dttTiposDeReparto.Rows.Count = 0 Then
                            GrabarTiposDeReparto(.Rows(0)("CodigoReparto"), sMsg)
                        End If

                        dttTiposDeReparto = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeReparto WHERE TipoDeReparto=N'" & Replace(.Rows(0)("CodigoReparto"), "'", "''") & "'", False, True)
                        If dttTiposDeReparto Is Nothing OrElse dttTiposDeReparto.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta el TipoDeReparto: " & .Rows(0)("CodigoReparto") & " para el artículo: " & .Rows(0)("CodigoDeArticulo")
                            Return False
                        End If

                    End If

                    ' Localized descriptions are requested only when the shop has a language set.
                    ' Each non-empty localized text replaces the matching description column in
                    ' row 0.
                    If Aplicacion.dttTienda.Rows(0)("Idioma") IsNot System.DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("Idioma") <> "" Then

                        ' Any failure while getting the translations is swallowed here, so the
                        ' article is still saved with the untranslated descriptions.
                        Try
                            Dim dttArticuloDescripcionIdioma As DataTable = Aplicacion.WS.ObtenerArticulosDescripcionIdioma(Aplicacion.iOfficeClienteID, sCodigo, Aplicacion.dttTienda.Rows(0)("Idioma"), sError).Tables(0).Copy
                            If Not dttArticuloDescripcionIdioma Is Nothing Then
                                If dttArticuloDescripcionIdioma.Rows.Count > 0 Then
                                    If Not dttArticuloDescripcionIdioma.Rows(0)("DescripcionIdioma") Is System.DBNull.Value AndAlso dttArticuloDescripcionIdioma.Rows(0)("DescripcionIdioma") <> "" Then
                                        .Rows(0)("Descripcion") = dttArticuloDescripcionIdioma.Rows(0)("DescripcionIdioma")
                                    End If
                                    If Not dttArticuloDescripcionIdioma.Rows(0)("DescripcionTecnicaIdioma") Is System.DBNull.Value AndAlso dttArticuloDescripcionIdioma.Rows(0)("DescripcionTecnicaIdioma") <> "" Then
                                        .Rows(0)("DescripcionTecnica") = dttArticuloDescripcionIdioma.Rows(0)("DescripcionTecnicaIdioma")
                                    End If
                                    If Not dttArticuloDescripcionIdioma.Rows(0)("DescripcionAbreviadaIdioma") Is System.DBNull.Value AndAlso dttArticuloDescripcionIdioma.Rows(0)("DescripcionAbreviadaIdioma") <> "" Then
                                        .Rows(0)("DescripcionAbreviada") = dttArticuloDescripcionIdioma.Rows(0)("DescripcionAbreviadaIdioma")
                                    End If

                                End If
                            End If
                        Catch ex As Exception
                            'No se hace nada porque este proceso no es vital pero hay versiones de las centrales que no lo soportan
                        End Try

                    End If

                    ' DBNull descriptions become empty strings before they are passed on.
                    Dim sDescripcion As String = IIf(.Rows(0)("Descripcion") Is System.DBNull.Value, "", .Rows(0)("Descripcion"))
                    Dim sDescripcionTecnica As String = IIf(.Rows(0)("DescripcionTecnica") Is System.DBNull.Value, "", .Rows(0)("DescripcionTecnica"))
                    Dim sDescripcionAbreviada As String = IIf(.Rows(0)("DescripcionAbreviada") Is System.DBNull.Value, "", .Rows(0)("DescripcionAbreviada"))

                    ' In a master franchise company, an article that already exists locally keeps
                    ' its local descriptions, and any service or localized descriptions are
                    ' discarded. The local table is known to hold a row here, because bAlta is
                    ' False only when it does.
                    If CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("MasterFranquicia") AndAlso Not bAlta Then
                        sDescripcion = IIf(dttArticuloModeloModifOficina.Rows(0)("Descripcion") Is System.DBNull.Value, "", dttArticuloModeloModifOficina.Rows(0)("Descripcion"))
                        sDescripcionTecnica = IIf(dttArticuloModeloModifOficina.Rows(0)("DescripcionTecnica") Is System.DBNull.Value, "", dttArticuloModeloModifOficina.Rows(0)("DescripcionTecnica"))
                        sDescripcionAbreviada = IIf(dttArticuloModeloModifOficina.Rows(0)("DescripcionAbreviada") Is System.DBNull.Value, "", dttArticuloModeloModifOficina.Rows(0)("DescripcionAbreviada"))
                    End If


                    ' Every column of the adjusted row is passed positionally, except the three
                    ' resolved cost prices and the three chosen descriptions, which replace the
                    ' raw columns. bAlta selects insert or update, and sError is the last
                    ' argument.
                    AltaModificacionArticuloModelo(bAlta, .Rows(0)("CodigoDeArticulo"), sDescripcion, .Rows(0)("Familia"), .Rows(0)("Subfamilia"), _
                      .Rows(0)("Fabricante"), .Rows(0)("Marca"), .Rows(0)("Temporada"), .Rows(0)("IdMatriz"), .Rows(0)("Modelo"), .Rows(0)("Color"), .Rows(0)("Talla"), _
                      dblPrecioCosteReal, dblPrecioCosteMedio, dblPrecioCosteStandard, .Rows(0)("TipoIva"), _
                     .Rows(0)("StockMinimo"), .Rows(0)("UnidadDeMedida"), .Rows(0)("TratarStock"), .Rows(0)("ProveedorHabitual"), .Rows(0)("CantidadPteServir"), .Rows(0)("CantidadPteRecibir"), _
                     .Rows(0)("Peso"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("CantidadPorCaja"), _
                     .Rows(0)("Ubicacion"), .Rows(0)("CodigoBarras_ean13"), .Rows(0)("CodigoArticuloDelProveedor"), sDescripcionTecnica, sDescripcionAbreviada, .Rows(0)("Imagen"), _
                     .Rows(0)("Imagen1"), .Rows(0)("Imagen2"), .Rows(0)("OcultarEnVentas"), .Rows(0)("CantidadBaseDeFabricacion"), .Rows(0)("FechaCalculoDelCoste"), _
                     .Rows(0)("CosteCalculado"), .Rows(0)("ControlParlotserie"), .Rows(0)("Garantia"), .Rows(0)("CantidadPorPalet"), .Rows(0)("NoEtiqueta"), _
                     .Rows(0)("Obsoleto"), .Rows(0)("OcultarEnCompras"), .Rows(0)("EnInternet"), .Rows(0)("Margen"), .Rows(0)("TipoMargen"), _
                     .Rows(0)("Redondeo"), .Rows(0)("EnEscaparate"), .Rows(0)("Novedad"), .Rows(0)("TipoEtiqueta"), .Rows(0)("Descatalogado"), _
                     .Rows(0)("FechaDescatalogado"), .Rows(0)("TipoReparto"), .Rows(0)("CodigoReparto"), .Rows(0)("FechaUltimaModificacionImagen1"), .Rows(0)("FechaUltimaModificacionImagen2"),
                     .Rows(0)("FechaUltimaModificacionImagen3"), .Rows(0)("DevolucionACentral"), .Rows(0)("OcultarEnTPV"), .Rows(0)("TipoIvaTienda"), .Rows(0)("TipoTienda"),
                     .Rows(0)("FechaNovedad"), .Rows(0)("CantidadPorCajaDistribucion"), .Rows(0)("CantidadPorCajaCompras"), .Rows(0)("TratamientoPeso"), .Rows(0)("ArticulosExtendidoFecha1"),
                     .Rows(0)("ArticulosExtendidoFecha2"), .Rows(0)("ArticulosExtendidoFecha3"), .Rows(0)("ArticulosExtendidoObservaciones1"), .Rows(0)("ArticulosExtendidoObservaciones2"),
                     .Rows(0)("ArticulosExtendidoObservaciones3"), .Rows(0)("ArticulosExtendidoNombre1"), .Rows(0)("ArticulosExtendidoNombre2"), .Rows(0)("ArticulosExtendidoNombre3"),
                     .Rows(0)("ArticulosExtendidoNombreEx1"), .Rows(0)("ArticulosExtendidoNombreEx2"), .Rows(0)("ArticulosExtendidoNumerador1"), .Rows(0)("ArticulosExtendidoNumerador2"),
                     .Rows(0)("ArticulosExtendidoNumerador3"), .Rows(0)("ArticulosExtendidoAcumulado1"), .Rows(0)("ArticulosExtendidoAcumulado2"), .Rows(0)("ArticulosExtendidoAcumulado3"),
                     .Rows(0)("ArticulosExtendidoBooleano1"), .Rows(0)("ArticulosExtendidoBooleano2"), .Rows(0)("ArticulosExtendidoBooleano3"), .Rows(0)("IdOfertaProveedorHabitual"),
                     .Rows(0)("CodigoBarras_ean13_Secundario"), .Rows(0)("AlmacenReposicion"), .Rows(0)("CantidadMinimaCompras"),
                     .Rows(0)("ArticulosExtendidoHtml1"), .Rows(0)("ArticulosExtendidoHtml2"), .Rows(0)("ArticulosExtendidoHtml3"), .Rows(0)("ArticulosExtendidoHtml4"),
                     .Rows(0)("ArticulosExtendidoHtml5"), .Rows(0)("ArticulosExtendidoHtml6"), .Rows(0)("ArticulosExtendidoHtml7"), .Rows(0)("ArticulosExtendidoHtml8"),
                     .Rows(0)("ArticulosExtendidoHtml9"), .Rows(0)("ArticulosExtendidoHtml10"), .Rows(0)("ArticulosExtendidoHtml11"), .Rows(0)("ArticulosExtendidoHtml12"),
                     .Rows(0)("ArticulosExtendidoHtml13"), .Rows(0)("ArticulosExtendidoHtml14"), .Rows(0)("ArticulosExtendidoHtml15"),
                     .Rows(0)("ArticulosExtendidoHtml16"), .Rows(0)("ArticulosExtendidoHtml17"), .Rows(0)("ArticulosExtendidoHtml18"),
                     .Rows(0)("CantidadMinimaComprasTiendas"), sError)

                End With
                ' Whatever is in sError after the save replaces sMsg entirely. This includes
                ' discarding text that GrabarTiposDeDesglose or GrabarTiposDeReparto may have
                ' appended on a path that then succeeded.
                sMsg = sError
            Else
                ' No rows: sMsg is changed only when the service reported an error; otherwise the
                ' caller's value stays.
                If sError <> "" Then
                    sMsg = sError
                End If
            End If

        Catch ex As Exception
            ' Any exception, such as a missing column or a failed DBNull conversion, is reported
            ' only through its message.
            sMsg = ex.Message
        End Try

        ' True exactly when no message remains.
        Return (sMsg = "")

    End Function

End Class
