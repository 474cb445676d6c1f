' Records warehouse stock entries for the lines of an incoming document. Each detail row is looked
' up in Articulos and its Escandallos rows. A line whose article has components and does not track
' stock gets one MovimientosAlmacen row per stock-tracked component; a stock-tracked article gets
' one row for itself. All SQL is built as literal strings and run through VGSQL. The Boolean
' result and the ByRef message report success or the first exception.
Imports CynoRex.Helpers

Partial Public Class ServicioComunicaciones

#Region "Generar movimientos de almacen"


    ''' <summary>
    ''' dttDetAP must hold the detail rows; dttProv must hold at least one row, since its first row
    ''' supplies the reference and provider code for every insert. sMsg is cleared on entry and
    ''' filled only when an exception is caught.
    ''' </summary>
    Public Shared Function GenerarMovimientosAlmacen(ByVal dttDetAP As DataTable, ByVal dttProv As DataTable, ByVal tFechaDoc As DateTime, ByVal sRefAlbCli As String, ByRef sMsg As String) As Boolean
        Dim sSQL As String
        Dim dttComponentes As DataTable
        Dim dttEsc As DataTable
        Dim dttArt As DataTable
        Dim dCantidad As Double
        Dim dttResult As DataTable
        Dim sCodigoArticulo As String
        Dim sMontaje As String
        Dim nRows As Integer

        sSQL = ""
        sMsg = ""
        Dim nCount As Integer
        Dim dtt As DataTable
        Dim sReferencia As String
        Dim sCodLotSerie As String
        Try


            dtt = dttDetAP


            sReferencia = ""
            ' The provider name is the default reference; an empty provider table throws here and
            ' ends in the Catch before any insert.
            If dttProv.Rows(0).Item("Nombre") IsNot System.DBNull.Value Then sReferencia = dttProv.Rows(0).Item("Nombre")
            ' A non-empty client delivery-note reference replaces the provider name for every
            ' movement.
            If sRefAlbCli <> "" Then sReferencia = sRefAlbCli

            sCodLotSerie = ""

            'Buscamos si tiene que generar movimiento de stock, si es un articulo compuesto, el componente
            For nCount = 0 To dtt.Rows.Count - 1
                ' Rows with no article code are skipped entirely and produce no movement.
                If Not IsDBNull(dtt.Rows(nCount).Item("CodigoDeArticulo")) Then

                    ' Series and order number, for example "A-125", become NumeroDocumento on
                    ' every movement generated from this row.
                    sMontaje = dtt.Rows(nCount).Item("Serie") & "-" & dtt.Rows(nCount).Item("NumeroOrden")

                    ' Single quotes are doubled so the code can sit inside the N'...' literal; if
                    ' the article is not found, the row is skipped.
                    dttArt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtt.Rows(nCount).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                    If dttArt IsNot Nothing AndAlso dttArt.Rows.Count > 0 Then
                        dttEsc = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE ArticuloAlQueCompone=N'" & Replace(dttArt.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                        ' Expanding into components needs both a non-empty Escandallos result and
                        ' TratarStock false; a stock-tracked article with components falls through
                        ' to the ElseIf and moves the article itself.
                        If (dttEsc IsNot Nothing AndAlso dttEsc.Rows.Count > 0) AndAlso Not dttArt.Rows(0).Item("TratarStock") Then
                            'Generamos los movimientos de uno por cada componente del compuesto

                            For nRows = 0 To dttEsc.Rows.Count - 1
                                ' Each component is read again from Articulos so its own
                                ' TratarStock flag, units and cost prices can be used.
                                dttComponentes = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttEsc.Rows(nRows).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                                ' Components that are missing or do not track stock get no
                                ' movement, while the loop continues with the rest.
                                If (dttComponentes IsNot Nothing AndAlso dttComponentes.Rows.Count > 0) AndAlso dttComponentes.Rows(0).Item("TratarStock") Then

                                    sCodigoArticulo = dttComponentes.Rows(0).Item("CodigoDeArticulo")
                                    ' A null component quantity still produces a movement, but
                                    ' with quantity 0.
                                    If dttEsc.Rows(nRows).Item("Cantidad") Is System.DBNull.Value Then
                                        dCantidad = 0
                                    Else
                                        ' The quantity per unit of the composite is multiplied by
                                        ' the invoiced quantity of the line, e.g. 2 per unit times
                                        ' 3 invoiced gives 6.
                                        dCantidad = dttEsc.Rows(nRows).Item("Cantidad") * dtt.Rows(nCount).Item("CantidadFacturada")

                                        ' Comprobamos si la unidad de medida coincide con la 
                                        ' principal, en caso de que no coincida calculamos la
                                        ' nueva cantidad dividiendola entre la equivalencia

                                        If Not dttComponentes.Rows(0).Item("UnidadDeMedida") Is System.DBNull.Value AndAlso Not dttEsc.Rows(nRows).Item("UnidadDeMedida") Is System.DBNull.Value _
                                                AndAlso dttComponentes.Rows(0).Item("UnidadDeMedida").ToUpper() <> dttEsc.Rows(nRows).Item("UnidadDeMedida").ToString.ToUpper() Then
                                            ' Lo mismo con la unidad principal.
                                            sSQL = "UnidadArticulo = '" & dttComponentes.Rows(0).Item("UnidadDeMedida") & "' AND UnidadEscandallo = '" & dttEsc.Rows(nRows).Item("UnidadDeMedida") & "'"
                                            ' The units are compared case-insensitively; when they
                                            ' differ, the first EquivalenciasUnidades row that
                                            ' pairs the article unit with the breakdown unit gives
                                            ' the divisor.
                                            dttResult = VGSQL.ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & sSQL, False, True)
                                            If dttResult IsNot Nothing AndAlso dttResult.Rows.Count > 0 Then
                                                ' Continuing the example, 6 divided by an
                                                ' equivalence of 1000 gives 0.006; with no matching
                                                ' row the quantity stays at 6.
                                                dCantidad = dCantidad / dttResult.Rows(0).Item("Cantidad")
                                            End If

                                        End If
                                    End If

                                    ' Si el parametro de MovimientosAlmacen.CodigoParLotSerie 
                                    ' tiene valor, le pasamos como campo unico la descripcion 
                                    ' del articulo del albaran.
                                    If (dtt.Rows(nCount).Item("CodigoParLotSerie") IsNot System.DBNull.Value AndAlso dtt.Rows(nCount).Item("CodigoParLotSerie") <> "") Then
                                        sCodLotSerie = dtt.Rows(nCount).Item("CodigoParLotSerie")
                                    Else
                                        sCodLotSerie = ""
                                    End If

                                    ' Columns and values are appended in the same order, so adding
                                    ' a column means editing both lists in step.
                                    sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                    sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,PrecioCosteMedio,"
                                    sSQL = sSQL & " PrecioCosteReal,CodigoDeProveedor,NumeroDetalleDocumento,ActivadoNumeroDetalle,EnviadoACentral) "
                                    ' Almacen is concatenated without quotes, so it is written as
                                    ' a numeric literal.
                                    sSQL = sSQL & " VALUES ('" & Replace(sCodigoArticulo, "'", "''") & "'," & dtt.Rows(nCount).Item("Almacen") & ","
                                    If Not IsDate(tFechaDoc) Then
                                        sSQL = sSQL & "CONVERT(Datetime,'" & Now.ToString() & "',103),"
                                    Else
                                        ' The document's date is combined with the current time of
                                        ' day as dd/MM/yyyy HH:mm:ss, which SQL Server style 103
                                        ' reads day-first.
                                        sSQL = sSQL & "CONVERT(Datetime,'" & Format(tFechaDoc, "dd/MM/yyyy") & " " & Format(Now, "HH:mm:ss") & "',103),"
                                    End If
                                    ' 'AP' and 'E' fix the movement type and mark it as an entry.
                                    sSQL = sSQL & "'AP','E','" & Replace(sReferencia, "'", "''") & "','" & sMontaje & "',"
                                    ' CStr follows the current culture, so a comma decimal
                                    ' separator is swapped for a dot: 2,5 becomes 2.5 in the SQL.
                                    sSQL = sSQL & Replace(CStr(dCantidad), ",", ".") & ",'" & Replace(sCodLotSerie, "'", "''") & "',"
                                    ' PLS is 1 exactly when a lot/serial code was supplied for
                                    ' this line.
                                    If sCodLotSerie <> "" Then
                                        sSQL = sSQL & "1,"
                                    Else
                                        sSQL = sSQL & "0,"
                                    End If
                                    ' Model, colour and size come from the component, not from the
                                    ' composite article on the line.
                                    If dttComponentes.Rows(0).Item("Modelo") Is System.DBNull.Value Then
                                        sSQL = sSQL & "null,"
                                    Else
                                        sSQL = sSQL & "N'" & Replace(dttComponentes.Rows(0).Item("Modelo"), "'", "''") & "',"
                                    End If
                                    If dttComponentes.Rows(0).Item("Color") Is System.DBNull.Value Then
                                        sSQL = sSQL & "null,"
                                    Else
                                        sSQL = sSQL & "N'" & Replace(dttComponentes.Rows(0).Item("Color"), "'", "''") & "',"
                                    End If
                                    If dttComponentes.Rows(0).Item("Talla") Is System.DBNull.Value Then
                                        sSQL = sSQL & "null,"
                                    Else
                                        sSQL = sSQL & "N'" & Replace(dttComponentes.Rows(0).Item("Talla"), "'", "''") & "',"
                                    End If
                                    If dttComponentes.Rows(0).Item("PrecioCosteMedio") Is System.DBNull.Value Then
                                        sSQL = sSQL & "null,"
                                    Else
                                        ' Both cost prices are taken from the component's own
                                        ' record.
                                        sSQL = sSQL & Replace(CStr(dttComponentes.Rows(0).Item("PrecioCosteMedio")), ",", ".") & ","
                                    End If
                                    If dttComponentes.Rows(0).Item("PrecioCosteReal") Is System.DBNull.Value Then
                                        sSQL = sSQL & "null,"
                                    Else
                                        sSQL = sSQL & Replace(CStr(dttComponentes.Rows(0).Item("PrecioCosteReal")), ",", ".") & ","
                                    End If
                                    ' The provider code and the line counter are written unquoted;
                                    ' the two trailing 1s set ActivadoNumeroDetalle and
                                    ' EnviadoACentral.
                                    sSQL = sSQL & dttProv.Rows(0).Item("CodigoDeProveedor") & "," & dtt.Rows(nCount).Item("Contador") & ",1,1)"
                                    ' Each insert runs on its own; this method does not undo
                                    ' earlier inserts if a later one fails.
                                    VGSQL.ExecuteSQL(sSQL, False, True)

                                End If

                            Next nRows
                        ElseIf CBool(dttArt.Rows(0).Item("TratarStock")) Then
                            ' The article itself is moved using the line's quantity, and no unit
                            ' conversion is applied in this branch.
                            sCodigoArticulo = dtt.Rows(nCount).Item("CodigoDeArticulo")
                            ' This branch reads Cantidad, whereas the component branch reads
                            ' CantidadFacturada.
                            dCantidad = dtt.Rows(nCount).Item("Cantidad")
                            ' Si el parametro de MovimientosAlmacen.CodigoParLotSerie 
                            ' tiene valor, le pasamos como campo unico la descripcion 
                            ' del articulo del albaran.
                            If (dtt.Rows(nCount).Item("CodigoParLotSerie") IsNot System.DBNull.Value AndAlso dtt.Rows(nCount).Item("CodigoParLotSerie") <> "") Then
                                sCodLotSerie = dtt.Rows(nCount).Item("CodigoParLotSerie")
                            Else
                                sCodLotSerie = ""
                            End If
                            sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,PrecioCosteMedio,"
                            sSQL = sSQL & " PrecioCosteReal,CodigoDeProveedor,NumeroDetalleDocumento,ActivadoNumeroDetalle,EnviadoACentral) "
                            sSQL = sSQL & " VALUES ('" & Replace(sCodigoArticulo, "'", "''") & "'," & dtt.Rows(nCount).Item("Almacen") & ","
                            If Not IsDate(tFechaDoc) Then
                                sSQL = sSQL & "CONVERT(Datetime,'" & Now.ToString() & "',103),"
                            Else
                                sSQL = sSQL & "CONVERT(Datetime,'" & Format(tFechaDoc, "dd/MM/yyyy") & " " & Format(Now, "HH:mm:ss") & "',103),"
                            End If
                            sSQL = sSQL & "'AP','E','" & Replace(sReferencia, "'", "''") & "','" & sMontaje & "',"
                            sSQL = sSQL & Replace(CStr(dCantidad), ",", ".") & ",'" & Replace(sCodLotSerie, "'", "''") & "',"
                            If sCodLotSerie <> "" Then
                                sSQL = sSQL & "1,"
                            Else
                                sSQL = sSQL & "0,"
                            End If
                            If dttArt.Rows(0).Item("Modelo") Is System.DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dttArt.Rows(0).Item("Modelo"), "'", "''") & "',"
                            End If
                            If dttArt.Rows(0).Item("Color") Is System.DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dttArt.Rows(0).Item("Color"), "'", "''") & "',"
                            End If
                            If dttArt.Rows(0).Item("Talla") Is System.DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dttArt.Rows(0).Item("Talla"), "'", "''") & "',"
                            End If
                            If dttArt.Rows(0).Item("PrecioCosteMedio") Is System.DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & Replace(CStr(dttArt.Rows(0).Item("PrecioCosteMedio")), ",", ".") & ","
                            End If
                            ' Here the real cost comes from the line's Precio instead of the
                            ' article record; a null price is written as null.
                            If dtt.Rows(nCount).Item("Precio") Is System.DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & Replace(CStr(dtt.Rows(nCount).Item("Precio")), ",", ".") & ","
                            End If
                            ' The tail matches the component branch, so both kinds of movement
                            ' carry the same provider, line counter and flags.
                            sSQL = sSQL & dttProv.Rows(0).Item("CodigoDeProveedor") & "," & dtt.Rows(nCount).Item("Contador") & ",1,1)"
                            VGSQL.ExecuteSQL(sSQL, False, True)

                        End If
                    End If
                End If

            Next nCount

            dtt = Nothing

            ' True is returned even when no row produced a movement.
            Return True
        Catch ex As Exception
            ' The log adds the first detail row's order number and series, plus the last SQL
            ' built, to locate the failing statement.
            EscribeLog(Now & "   GenerarMovimientosAlmacen: " & ex.Message & " " & dttDetAP.Rows(0).Item("NumeroOrden") & "-" & dttDetAP.Rows(0).Item("Serie") & " sSQL:" & sSQL)
            ' The caller gets the same text without the order identifiers.
            sMsg = Now & "   GenerarMovimientosAlmacen: " & ex.Message & " sSQL:" & sSQL
            Return False
        End Try


    End Function


#End Region

End Class
