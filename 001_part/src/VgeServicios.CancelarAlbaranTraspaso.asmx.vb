' Marks a transfer delivery note (AlbaranTraspaso) as received and records how much of each
' article arrived on each detail line. All of this runs inside one SQL transaction, committed at
' the end or rolled back on any exception. Incoming received rows are first merged by article
' code, then each article's total is spread over the note's existing detail lines for that
' article. Articles that match no line are inserted as new detail lines with Cantidad 0. Every
' detail line is then re-read and its CantidadRecepcionada written back. When a transit warehouse
' applies, an outgoing 'ST' stock movement is inserted for each line, one per stock-tracked
' component when the article has an escandallo, unless a matching movement already exists.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports VgeModelo
Imports System.Data.SqlClient
Imports System.Globalization
Imports CynoRex

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' oCredenciales is filled from the incoming SOAP header and, being InOut, is also sent back in
    ''' the response header.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function CancelarAlbaranTraspaso(ByVal IdClienteSydeRel As Integer, ByVal Serie As String, ByVal Numero As Int64, ByVal Año As Integer, ByVal NumeroDeTienda As Int64, ByVal dttLineasRecepcionadas As DataTable, ByRef sMensajeError As String) As Boolean
        ' The connection string depends on IdClienteSydeRel, and the same string feeds both the
        ' credential check and the connection, so both work against that client's database.
        Dim cadVentas As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim oConexion As SqlConnection
        Dim sSql As String = ""


        ''Compruebo que las credenciales son correctas
        If Not oCredenciales.ComprobarCredenciales(cadVentas) Then Exit Function

        ''Ajusto el timezone de las fechas
        Call AdjustDSTimeZone(dttLineasRecepcionadas)


        ''Abro conexion y comienzo la transaccion
        oConexion = Aplicacion.AbrirConexion(cadVentas)

        Dim oTrans As SqlTransaction
        ' Every query from here on is passed oTrans, so the header flag, new lines, quantity
        ' updates and stock movements are committed together or not at all.
        oTrans = oConexion.BeginTransaction()


        Try

            Dim dtsDeAlbaran As New DataSet
            Dim dtsDeTiendas As New DataSet
            Dim dtsDetalle As New DataSet
            Dim dtsTemp As New DataSet

            sSql = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
            dtsDeTiendas = Aplicacion.ExecuteSQL2DS(oConexion, sSql, oTrans)


            ' The header row is read later through Rows(0) with no count check, so if no note
            ' matches Serie, Numero and Año that access throws and the Catch rolls everything
            ' back.
            sSql = "SELECT * FROM AlbaranTraspaso WHERE Serie='{0}' AND Numero={1} AND Año={2}"
            sSql = String.Format(sSql, Replace(Serie, "'", "''"), Numero, Año)
            dtsDeAlbaran = Aplicacion.ExecuteSQL2DS(oConexion, sSql, oTrans)


            Dim lAlmacenTransito As Integer
            ' lAlmacenTransito stays 0 when Vendedor equals CodigoDeAlmacenDestino, and a 0 here
            ' or from the lookup skips the whole stock-movement block further down.
            If dtsDeAlbaran.Tables(0).Rows(0)("Vendedor") <> dtsDeAlbaran.Tables(0).Rows(0)("CodigoDeAlmacenDestino") Then
                lAlmacenTransito = ObtenerAlmacenTransitoSiTengoTratamiento(IdClienteSydeRel, 0)
            End If


            ' Contador is the detail line's identity key. It serves as the in-memory primary key,
            ' as the target of each UPDATE and as NumeroDetalleDocumento in stock movements.
            sSql = "SELECT Contador,CodigoDeArticulo,Descripcion,Cantidad,CantidadRecepcionada,Año,Serie,Numero,NumLinea,NumLineaPadre,"
            sSql = sSql + " Almacen,Modelo,Color,Talla,TipoPromocion,PorDescuento,PrecioVenta,TipoDeIva,PorIva,PorRecargoDeEquivalencia,CodigoParLotSerie"
            sSql = sSql + " FROM DetalleAlbaranTraspaso WHERE Año={0} AND Numero={1} AND Serie='{2}'"
            sSql = String.Format(sSql, Año, Numero, Replace(Serie, "'", "''"))

            Dim dtDetalle As DataTable
            dtDetalle = Aplicacion.ExecuteSQL2DT(oConexion, sSql, oTrans)


            ' The header is flagged as received before the lines are processed; because this runs
            ' in the transaction, a later failure undoes it too.
            sSql = "UPDATE AlbaranTraspaso SET Recepcionado=1, EnviadoACentral=0 WHERE Numero={0} AND Año={1} AND Serie='{2}'"
            sSql = String.Format(sSql, Numero, Año, Replace(Serie, "'", "''"))
            Aplicacion.ExecuteSQL(oConexion, sSql, oTrans)


            Dim bRepetido As Boolean = False
            Dim lineaRepetida As Boolean = False
            Dim I As Integer

            Dim dttLineasRecepcionadasNotRepetidas As DataTable
            Dim dttLineasRecepcionadasNotRepetidasAux As DataTable
            ' Copy takes schema and rows, while Clone takes only the schema, so the Aux table
            ' starts empty with the same columns as the received lines.
            dttLineasRecepcionadasNotRepetidas = dttLineasRecepcionadas.Copy
            dttLineasRecepcionadasNotRepetidasAux = dttLineasRecepcionadasNotRepetidas.Clone

            ' Merges the received rows by CodigoDeArticulo: a row whose article is already in Aux
            ' adds its Cantidad there, otherwise it is appended. Rows A 2, B 1, A 3 give A 5, B 1.
            ' The other columns, such as prices, Comentario, Importe and CodigoParLotSerie, come
            ' from the first row seen for each article.
            For I = 0 To dttLineasRecepcionadasNotRepetidas.Rows.Count - 1
                lineaRepetida = False
                For II As Integer = 0 To dttLineasRecepcionadasNotRepetidasAux.Rows.Count - 1
                    If dttLineasRecepcionadasNotRepetidas.Rows(I)("CodigoDeArticulo") = dttLineasRecepcionadasNotRepetidasAux.Rows(II)("CodigoDeArticulo") Then
                        dttLineasRecepcionadasNotRepetidasAux.Rows(II)("Cantidad") += dttLineasRecepcionadasNotRepetidas.Rows(I)("Cantidad")
                        lineaRepetida = True
                    End If
                Next

                If lineaRepetida = False Then
                    Dim drNuevaLinea As DataRow
                    drNuevaLinea = dttLineasRecepcionadasNotRepetidasAux.NewRow
                    drNuevaLinea("CodigoDeArticulo") = dttLineasRecepcionadasNotRepetidas.Rows(I)("CodigoDeArticulo")
                    drNuevaLinea("Comentario") = dttLineasRecepcionadasNotRepetidas.Rows(I)("Comentario")
                    drNuevaLinea("Cantidad") = dttLineasRecepcionadasNotRepetidas.Rows(I)("Cantidad")
                    drNuevaLinea("Descripcion") = dttLineasRecepcionadasNotRepetidas.Rows(I)("Descripcion")
                    drNuevaLinea("PorDescuento") = dttLineasRecepcionadasNotRepetidas.Rows(I)("PorDescuento")
                    drNuevaLinea("PrecioVenta") = dttLineasRecepcionadasNotRepetidas.Rows(I)("PrecioVenta")
                    drNuevaLinea("TipoDeIva") = dttLineasRecepcionadasNotRepetidas.Rows(I)("TipoDeIva")
                    drNuevaLinea("PorIva") = dttLineasRecepcionadasNotRepetidas.Rows(I)("PorIva")
                    drNuevaLinea("PorRecargoDeEquivalencia") = dttLineasRecepcionadasNotRepetidas.Rows(I)("PorRecargoDeEquivalencia")
                    drNuevaLinea("CodigoParLotSerie") = dttLineasRecepcionadasNotRepetidas.Rows(I)("CodigoParLotSerie")
                    drNuevaLinea("Importe") = dttLineasRecepcionadasNotRepetidas.Rows(I)("Importe")
                    dttLineasRecepcionadasNotRepetidasAux.Rows.Add(drNuevaLinea)
                End If

            Next
            Dim dcantidadSiguiente As Double = 0
            Dim arrParametros(0) As Object
            Dim Array() As DataRow

            ' Contador becomes the key so that Rows.Find can locate a detail row by that value.
            Dim dcKeyDT(1) As DataColumn

            'Primary key
            dcKeyDT(0) = dtDetalle.Columns("Contador")
            dtDetalle.PrimaryKey = dcKeyDT

            ' Each pass handles one Aux row: the For below stops at the first row whose article
            ' has detail lines, and that row is removed once its quantity is spread. When a full
            ' pass finds no match, bRepetido is set and the loop stops, leaving in Aux only
            ' articles absent from the note. An empty Aux skips the loop entirely.
            While dttLineasRecepcionadasNotRepetidasAux.Rows.Count <> 0 And Not bRepetido

                For I = 0 To dttLineasRecepcionadasNotRepetidasAux.Rows.Count - 1

                    lineaRepetida = False
                    ' Quotes are doubled because the DataTable filter expression uses
                    ' single-quoted string literals.
                    Array = dtDetalle.Select("CodigoDeArticulo='" & Replace(dttLineasRecepcionadasNotRepetidasAux.Rows(I)("CodigoDeArticulo"), "'", "''") & "'")
                    dcantidadSiguiente = dttLineasRecepcionadasNotRepetidasAux.Rows(I)("Cantidad")

                    For II As Integer = 0 To Array.Length() - 1

                        ' Rows.Find takes the key values as an object array. dr is Nothing only
                        ' when that Contador is not in the table, and such a line is passed over.
                        arrParametros(0) = Array(II)("Contador")
                        Dim dr As DataRow = dtDetalle.Rows.Find(arrParametros)

                        If Not dr Is Nothing Then

                            ' Each matching line takes the remaining quantity capped at its own
                            ' Cantidad, and the last one takes whatever is left. With lines of
                            ' Cantidad 3 and 4, receiving 5 gives 3 and 2, receiving 10 gives 3
                            ' and 7 (above the 4 on that line), and receiving 2 gives 2 and 0.
                            If II = Array.Length() - 1 OrElse dcantidadSiguiente < dr("Cantidad") Then
                                dr("CantidadRecepcionada") = dcantidadSiguiente
                            Else
                                dr("CantidadRecepcionada") = dr("Cantidad")
                            End If

                            dcantidadSiguiente = dcantidadSiguiente - dr("CantidadRecepcionada")
                            dr("CodigoParLotSerie") = Array(II)("CodigoParLotSerie")
                            ' AcceptChanges only resets the row state. These values reach the
                            ' database through the explicit UPDATE in the loop over dtDetalle
                            ' below, not through an adapter.
                            dr.AcceptChanges()
                            lineaRepetida = True
                        End If

                    Next

                    If lineaRepetida Then
                        Exit For
                    End If

                Next

                If lineaRepetida Then
                    dttLineasRecepcionadasNotRepetidasAux.Rows.RemoveAt(I)
                Else
                    If I = dttLineasRecepcionadasNotRepetidasAux.Rows.Count Then
                        bRepetido = True
                    End If
                End If

            End While
            'Comienzo a tratar las líneas añadidas y eliminadas
            dttLineasRecepcionadas = dttLineasRecepcionadasNotRepetidasAux.Copy
            ' The rows left are received articles with no detail line on the note, and each one
            ' becomes a new detail line.
            If dttLineasRecepcionadas.Rows.Count > 0 Then

                Dim lNumLinea As Integer

                ' New lines are numbered after the current line count. With 4 detail lines loaded,
                ' added lines get NumLinea 5, 6 and so on, with NumLineaPadre equal to NumLinea.
                lNumLinea = dtDetalle.Rows.Count

                For I = 0 To dttLineasRecepcionadas.Rows.Count - 1

                    Dim dr As DataRow
                    Dim dtTemp As DataTable
                    dr = dtDetalle.NewRow
                    lNumLinea = lNumLinea + 1

                    ' Modelo, Color, Talla and TipoPromocion come from the article master. Rows(0)
                    ' is read without a check, so an unknown article code throws and the
                    ' transaction is rolled back.
                    sSql = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                    sSql = String.Format(sSql, Replace(dttLineasRecepcionadas.Rows(I)("CodigoDeArticulo"), "'", "''"))
                    dtTemp = Aplicacion.ExecuteSQL2DT(oConexion, sSql, oTrans)


                    'Escribo la nueva linea

                    sSql = "INSERT INTO DetalleAlbaranTraspaso (Año,Serie,Numero,NumLinea,NumLineaPadre,Almacen,TratadoRecepcion,TratadoEnvio,Modelo,Color,"
                    sSql = sSql + " Talla,TipoPromocion,CodigoDeArticulo,Descripcion,CantidadRecepcionada,Cantidad,PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                    sSql = sSql + " PorRecargoDeEquivalencia,Importe,CodigoParLotSerie)"
                    sSql = sSql + " VALUES (" & Año & ",'" & Replace(Serie, "'", "''") & "'," & Numero.ToString & ","
                    ' Almacen takes the header's CodigoDeAlmacen, and both TratadoRecepcion and
                    ' TratadoEnvio start at 0.
                    sSql = sSql & lNumLinea.ToString & "," & lNumLinea.ToString & "," & dtsDeAlbaran.Tables(0).Rows(0)("CodigoDeAlmacen") & ",0,0,"

                    If dtTemp.Rows(0)("Modelo") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        ' Text values from the article master are written as N'' literals with
                        ' quotes doubled, and nulls become SQL null.
                        sSql = sSql + "N'" + Replace(dtTemp.Rows(0)("Modelo"), "'", "''") + "',"
                    End If

                    If dtTemp.Rows(0)("Color") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + "N'" + Replace(dtTemp.Rows(0)("Color"), "'", "''") + "',"
                    End If

                    If dtTemp.Rows(0)("Talla") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + "N'" + Replace(dtTemp.Rows(0)("Talla"), "'", "''") + "',"
                    End If

                    If dtTemp.Rows(0)("TipoPromocion") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + "'" + Replace(dtTemp.Rows(0)("TipoPromocion"), "'", "''") + "',"
                    End If

                    sSql = sSql + "'" & Replace(dttLineasRecepcionadas.Rows(I)("CodigoDeArticulo"), "'", "''") & "',"

                    If dttLineasRecepcionadas.Rows(I)("Descripcion") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + "N'" + Replace(dttLineasRecepcionadas.Rows(I)("Descripcion"), "'", "''") + "',"
                    End If

                    ' CantidadRecepcionada precedes Cantidad in the column list, so the received
                    ' quantity goes to CantidadRecepcionada and the literal 0 goes to Cantidad.
                    sSql = sSql + LiteralNumericoSql(dttLineasRecepcionadas.Rows(I)("Cantidad")) + ",0,"

                    If dttLineasRecepcionadas.Rows(I)("PorDescuento") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + LiteralNumericoSql(dttLineasRecepcionadas.Rows(I)("PorDescuento")) + ","
                    End If

                    If dttLineasRecepcionadas.Rows(I)("PrecioVenta") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + LiteralNumericoSql(dttLineasRecepcionadas.Rows(I)("PrecioVenta")) + ","
                    End If


                    If dttLineasRecepcionadas.Rows(I)("TipoDeIva") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + "'" + Replace(dttLineasRecepcionadas.Rows(I)("TipoDeIva"), "'", "''") + "',"
                    End If

                    If dttLineasRecepcionadas.Rows(I)("PorIva") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + LiteralNumericoSql(dttLineasRecepcionadas.Rows(I)("PorIva")) + ","
                    End If

                    If dttLineasRecepcionadas.Rows(I)("PorRecargoDeEquivalencia") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + LiteralNumericoSql(dttLineasRecepcionadas.Rows(I)("PorRecargoDeEquivalencia")) + ","
                    End If

                    If dttLineasRecepcionadas.Rows(I)("Importe") Is System.DBNull.Value Then
                        sSql = sSql + "null,"
                    Else
                        sSql = sSql + LiteralNumericoSql(dttLineasRecepcionadas.Rows(I)("Importe")) + ","
                    End If

                    If dttLineasRecepcionadas.Rows(I)("CodigoParLotSerie") Is System.DBNull.Value Then
                        sSql = sSql + "null)"
                    Else
                        sSql = sSql + "'" + Replace(dttLineasRecepcionadas.Rows(I)("CodigoParLotSerie"), "'", "''") + "')"
                    End If

                    ' scope_identity returns the identity value generated by this INSERT in the
                    ' same batch, and that value becomes the new line's Contador.
                    sSql = sSql + " ;SELECT scope_identity();"

                    Dim lIDNuevaLinea As Int64
                    lIDNuevaLinea = 0
                    lIDNuevaLinea = Aplicacion.ExecuteScalar(oConexion, sSql, oTrans)

                    ' The new line is mirrored into dtDetalle with its new Contador, so the loop
                    ' below re-reads it, updates it and creates stock movements for it like any
                    ' existing line.
                    If dtTemp.Rows(0)("Modelo") IsNot System.DBNull.Value Then dr("Modelo") = dtTemp.Rows(0)("Modelo")
                    If dtTemp.Rows(0)("Color") IsNot System.DBNull.Value Then dr("Color") = dtTemp.Rows(0)("Color")
                    If dtTemp.Rows(0)("Talla") IsNot System.DBNull.Value Then dr("Talla") = dtTemp.Rows(0)("Talla")
                    If dtTemp.Rows(0)("TipoPromocion") IsNot System.DBNull.Value Then dr("TipoPromocion") = dtTemp.Rows(0)("TipoPromocion")
                    dr("Año") = Año
                    dr("Serie") = Serie
                    dr("Numero") = Numero
                    dr("NumLinea") = lNumLinea
                    dr("NumLineaPadre") = lNumLinea
                    dr("Almacen") = dtsDeAlbaran.Tables(0).Rows(0)("CodigoDeAlmacen")
                    dr("CodigoDeArticulo") = dttLineasRecepcionadas.Rows(I)("CodigoDeArticulo")
                    dr("Descripcion") = dttLineasRecepcionadas.Rows(I)("Descripcion")
                    dr("Cantidad") = 0
                    dr("CantidadRecepcionada") = dttLineasRecepcionadas.Rows(I)("Cantidad")
                    dr("PorDescuento") = dttLineasRecepcionadas.Rows(I)("PorDescuento")
                    dr("PrecioVenta") = dttLineasRecepcionadas.Rows(I)("PrecioVenta")
                    dr("TipoDeIva") = dttLineasRecepcionadas.Rows(I)("TipoDeIva")
                    dr("PorIva") = dttLineasRecepcionadas.Rows(I)("PorIva")
                    dr("PorRecargoDeEquivalencia") = dttLineasRecepcionadas.Rows(I)("PorRecargoDeEquivalencia")
                    dr("Contador") = lIDNuevaLinea
                    dr("CodigoParLotSerie") = dttLineasRecepcionadas.Rows(I)("CodigoParLotSerie")


                    dtDetalle.Rows.Add(dr)

                Next

            End If

            ' Covers original and newly added lines alike. Each is re-read by Contador and its
            ' CantidadRecepcionada written. Lines whose article was not received keep the value
            ' loaded earlier, or 0 when that value was null.
            For iDetalle As Integer = 0 To dtDetalle.Rows.Count - 1

                ''Obtengo el DataSet que vamos a utilizar para modificarlo
                sSql = "SELECT * FROM DetalleAlbaranTraspaso WHERE Contador={0}"
                sSql = String.Format(sSql, dtDetalle.Rows(iDetalle)("Contador"))
                dtsTemp = Aplicacion.ExecuteSQL2DS(oConexion, sSql, oTrans)

                ' The line is passed over when the helper returns no DataSet.
                If dtsTemp Is Nothing Then
                    Continue For
                End If


                If Not dtDetalle.Rows(iDetalle)("CantidadRecepcionada") Is System.DBNull.Value Then
                    dtsTemp.Tables(0).Rows(0)("CantidadRecepcionada") = dtDetalle.Rows(iDetalle)("CantidadRecepcionada")
                Else
                    dtsTemp.Tables(0).Rows(0)("CantidadRecepcionada") = 0
                End If

                If Not dtDetalle.Rows(iDetalle)("CodigoParLotSerie") Is System.DBNull.Value Then
                    dtsTemp.Tables(0).Rows(0)("CodigoParLotSerie") = dtDetalle.Rows(iDetalle)("CodigoParLotSerie")
                End If

                ' Comentario is written back with the value just re-read, so only
                ' CantidadRecepcionada actually changes here.
                sSql = "UPDATE DetalleAlbaranTraspaso SET CantidadRecepcionada={0}, Comentario='{1}' WHERE Contador={2}"
                sSql = String.Format(sSql, LiteralNumericoSql(dtsTemp.Tables(0).Rows(0)("CantidadRecepcionada")), _
                                           Replace(dtsTemp.Tables(0).Rows(0)("Comentario").ToString, "'", "''"), _
                                           dtDetalle.Rows(iDetalle)("Contador"))
                Aplicacion.ExecuteSQL(oConexion, sSql, oTrans)



                ' Stock movements are written only when a transit warehouse was resolved earlier.
                If lAlmacenTransito <> 0 Then
                    sSql = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                    sSql = String.Format(sSql, Replace(dtsTemp.Tables(0).Rows(0)("CodigoDeArticulo").ToString, "'", "''"))
                    Dim dtArticulo As DataTable
                    dtArticulo = Aplicacion.ExecuteSQL2DT(oConexion, sSql, oTrans)

                    sSql = "SELECT * FROM Escandallos WHERE ArticuloAlQueCompone='{0}'"
                    sSql = String.Format(sSql, Replace(dtsTemp.Tables(0).Rows(0)("CodigoDeArticulo").ToString, "'", "''"))
                    Dim dtEscandallo As DataTable
                    dtEscandallo = Aplicacion.ExecuteSQL2DT(oConexion, sSql, oTrans)

                    ' iEscandallo is 1 only when the article exists and has components, so the
                    ' AndAlso below reads dtArticulo.Rows(0) only when that row is there.
                    Dim iEscandallo As Integer = If(dtEscandallo.Rows.Count > 0 AndAlso dtArticulo.Rows.Count > 0, 1, 0)

                    ' Composite path: one movement for each component that itself tracks stock.
                    ' The quantity is the component's Cantidad per unit times the line's received
                    ' quantity, so 2 per unit with 5 received gives 10.
                    If iEscandallo <> 0 AndAlso dtArticulo.Rows(0)("TratarStock") Then
                        For II As Integer = 0 To dtEscandallo.Rows.Count - 1
                            sSql = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                            sSql = String.Format(sSql, Replace(dtEscandallo.Rows(II)("CodigoDeArticulo").ToString, "'", "''"))
                            Dim dtArticuloEscandallo As DataTable
                            dtArticuloEscandallo = Aplicacion.ExecuteSQL2DT(oConexion, sSql, oTrans)
                            If dtArticuloEscandallo.Rows(0)("TratarStock") Then

                                ' Null component or received quantities are set to 0, so the
                                ' product below is computed on numbers and comes out as 0 instead
                                ' of operating on DBNull.
                                If dtEscandallo.Rows(II)("Cantidad") Is System.DBNull.Value Then
                                    dtEscandallo.Rows(II)("Cantidad") = 0
                                End If
                                If dtsTemp.Tables(0).Rows(0)("CantidadRecepcionada") Is System.DBNull.Value Then
                                    dtsTemp.Tables(0).Rows(0)("CantidadRecepcionada") = 0
                                End If

                                Dim dCantidadMovimientoAlmacen As Double = dtEscandallo.Rows(II)("Cantidad") * dtsTemp.Tables(0).Rows(0)("CantidadRecepcionada")
                                If Not dtArticuloEscandallo.Rows(0)("UnidadDeMedida") Is System.DBNull.Value Then

                                    If Not dtEscandallo.Rows(II)("UnidadDeMedida") Is System.DBNull.Value Then
                                        ' Conversion happens only when both units are set and
                                        ' differ ignoring case. The factor divides the quantity:
                                        ' 10 with a factor of 1000 gives 0.01. A factor of 0 or
                                        ' less leaves the quantity unchanged.
                                        If dtArticuloEscandallo.Rows(0)("UnidadDeMedida").ToUpper <> dtEscandallo.Rows(II)("UnidadDeMedida").ToString.ToUpper Then

                                            sSql = "SELECT Cantidad FROM EquivalenciasUnidades WHERE UnidadArticulo = '{0}' AND UnidadEscandallo = '{1}'"
                                            sSql = String.Format(sSql, Replace(dtArticuloEscandallo.Rows(0)("UnidadDeMedida"), "'", "''"), Replace(dtEscandallo.Rows(II)("UnidadDeMedida"), "'", "''"))

                                            Dim dConversion As Double = Aplicacion.ExecuteScalar(oConexion, sSql, oTrans)

                                            If dConversion > 0 Then
                                                dCantidadMovimientoAlmacen = dCantidadMovimientoAlmacen / dConversion
                                            End If

                                        End If
                                    End If

                                End If

                                Dim lPosicionActualMovimiento As Int64 = 0
                                ' A movement is inserted only when the lookup of an 'ST' movement
                                ' for this component and detail line in the transit warehouse gives 0.
                                If dtsTemp.Tables(0).Rows(0)("Contador") > 0 Then
                                    ' The lookup also filters by component code, because one
                                    ' detail line yields one movement per component and all of
                                    ' them share the same NumeroDetalleDocumento.
                                    sSql = "SELECT Posicion FROM MovimientosAlmacen WHERE TipoDeMovimiento='ST' AND Almacen={0} AND NumeroDetalleDocumento={1} AND CodigoDeArticulo='{2}'"
                                    sSql = String.Format(sSql, lAlmacenTransito, dtsTemp.Tables(0).Rows(0)("Contador"), Replace(dtArticuloEscandallo.Rows(0)("CodigoDeArticulo").ToString, "'", "''"))
                                    lPosicionActualMovimiento = Aplicacion.ExecuteScalar(oConexion, sSql, oTrans)
                                End If
                                If lPosicionActualMovimiento = 0 Then  ''Solo creo el MovimientoAlmacen si no estaba creado
                                    sSql = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                    sSql = sSql + " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                    sSql = sSql + " PrecioCosteReal,CodigoDeCliente,NumeroDetalleDocumento,ActivadoNumeroDetalle) "
                                    sSql = sSql & " VALUES ('" & Replace(dtArticuloEscandallo.Rows(0)("CodigoDeArticulo").ToString, "'", "''") & "'," & lAlmacenTransito & ",'" & FechaSQL(Now) & "',"
                                    ' The movement is an output ('S') of type 'ST' from the
                                    ' transit warehouse. Referencia is the store number, and
                                    ' NumeroDocumento joins the header's Serie and Numero with a
                                    ' hyphen, as in A-125.
                                    sSql = sSql & "'ST','S','" & NumeroDeTienda.ToString() & "','" & Replace(dtsDeAlbaran.Tables(0).Rows(0)("Serie").ToString, "'", "''") & "-" & dtsDeAlbaran.Tables(0).Rows(0)("Numero").ToString() & "',"
                                    sSql = sSql + LiteralNumericoSql(dCantidadMovimientoAlmacen) & ","


                                    ' The lot/serial code comes from the in-memory detail row
                                    ' filled earlier, not from the row just re-read.
                                    If dtDetalle.Rows(iDetalle)("CodigoParLotSerie") Is System.DBNull.Value Then
                                        sSql = sSql + "null,"
                                    Else
                                        sSql = sSql & "'" & Replace(dtDetalle.Rows(iDetalle)("CodigoParLotSerie"), "'", "''") & "',"
                                    End If
                                    sSql = sSql + "0,"

                                    If dtArticuloEscandallo.Rows(0)("Modelo") Is System.DBNull.Value Then
                                        sSql = sSql + "null,"
                                    Else
                                        sSql = sSql & "'" & Replace(dtArticuloEscandallo.Rows(0)("Modelo"), "'", "''") & "',"
                                    End If

                                    If dtArticuloEscandallo.Rows(0)("Color") Is System.DBNull.Value Then
                                        sSql = sSql + "null,"
                                    Else
                                        sSql = sSql + "'" + Replace(dtArticuloEscandallo.Rows(0)("Color"), "'", "''") + "',"
                                    End If

                                    If dtArticuloEscandallo.Rows(0)("Talla") Is System.DBNull.Value Then
                                        sSql = sSql + "null,"
                                    Else
                                        sSql = sSql + "'" + Replace(dtArticuloEscandallo.Rows(0)("Talla"), "'", "''") + "',"
                                    End If

                                    ' CodigoDeAlmacen repeats the transit warehouse already given
                                    ' in Almacen.
                                    sSql = sSql & lAlmacenTransito & ","

                                    If dtArticuloEscandallo.Rows(0)("PrecioCosteMedio") Is System.DBNull.Value Then
                                        sSql = sSql + "null,"
                                    Else
                                        sSql = sSql + LiteralNumericoSql(dtArticuloEscandallo.Rows(0)("PrecioCosteMedio")) & ","
                                    End If

                                    If dtArticuloEscandallo.Rows(0)("PrecioCosteReal") Is System.DBNull.Value Then
                                        sSql = sSql + "null,"
                                    Else
                                        sSql = sSql + LiteralNumericoSql(dtArticuloEscandallo.Rows(0)("PrecioCosteReal")) & ","
                                    End If

                                    ' CodigoDeCliente comes from the header.
                                    ' NumeroDetalleDocumento carries the line's Contador, the
                                    ' value the duplicate lookup matches, and
                                    ' ActivadoNumeroDetalle is set to 1.
                                    sSql = sSql & dtsDeAlbaran.Tables(0).Rows(0)("CodigoDeCliente") & "," & dtsTemp.Tables(0).Rows(0)("Contador") & ",1)"
                                    Aplicacion.ExecuteSQL(oConexion, sSql, oTrans)

                                End If
                            End If
                        Next
                    ElseIf dtArticulo.Rows.Count > 0 AndAlso dtArticulo.Rows(0)("TratarStock") Then
                        Dim lPosicionActualMovimiento As Int64 = 0
                        ' Unlike the component lookup, this one has no article filter, so any 'ST'
                        ' movement already tied to this line in the transit warehouse blocks a new
                        ' one. When Contador is not positive the lookup is skipped and the
                        ' movement is inserted.
                        If dtsTemp.Tables(0).Rows(0)("Contador") > 0 Then
                            sSql = "SELECT Posicion FROM MovimientosAlmacen WHERE TipoDeMovimiento='ST' AND Almacen={0} AND NumeroDetalleDocumento={1}"
                            sSql = String.Format(sSql, lAlmacenTransito, dtsTemp.Tables(0).Rows(0)("Contador"))
                            lPosicionActualMovimiento = Aplicacion.ExecuteScalar(oConexion, sSql, oTrans)
                        End If
                        If lPosicionActualMovimiento = 0 Then  ''Solo creo el MovimientoAlmacen si no estaba creado
                            sSql = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            sSql = sSql + " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                            sSql = sSql + " PrecioCosteReal,CodigoDeCliente,NumeroDetalleDocumento,ActivadoNumeroDetalle) "
                            sSql = sSql & " VALUES ('" & Replace(dtArticulo.Rows(0)("CodigoDeArticulo").ToString, "'", "''") & "'," & lAlmacenTransito & ",'" & FechaSQL(Now) & "',"
                            sSql = sSql & "'ST','S','" & NumeroDeTienda.ToString() & "','" & Replace(dtsDeAlbaran.Tables(0).Rows(0)("Serie").ToString, "'", "''") & "-" & dtsDeAlbaran.Tables(0).Rows(0)("Numero").ToString() & "',"
                            ' The quantity is the received quantity as re-read and updated above,
                            ' with no unit conversion on this path.
                            sSql = sSql + LiteralNumericoSql(dtsTemp.Tables(0).Rows(0)("CantidadRecepcionada")) & ","

                            If dtDetalle.Rows(iDetalle)("CodigoParLotSerie") Is System.DBNull.Value Then
                                sSql = sSql + "null,"
                            Else
                                sSql = sSql & "'" & Replace(dtDetalle.Rows(iDetalle)("CodigoParLotSerie"), "'", "''") & "',"
                            End If
                            sSql = sSql + "0,"

                            If dtArticulo.Rows(0)("Modelo") Is System.DBNull.Value Then
                                sSql = sSql + "null,"
                            Else
                                sSql = sSql & "'" & Replace(dtArticulo.Rows(0)("Modelo"), "'", "''") & "',"
                            End If

                            If dtArticulo.Rows(0)("Color") Is System.DBNull.Value Then
                                sSql = sSql + "null,"
                            Else
                                sSql = sSql + "'" + Replace(dtArticulo.Rows(0)("Color"), "'", "''") + "',"
                            End If

                            If dtArticulo.Rows(0)("Talla") Is System.DBNull.Value Then
                                sSql = sSql + "null,"
                            Else
                                sSql = sSql + "'" + Replace(dtArticulo.Rows(0)("Talla"), "'", "''") + "',"
                            End If

                            sSql = sSql & lAlmacenTransito & ","

                            If dtArticulo.Rows(0)("PrecioCosteMedio") Is System.DBNull.Value Then
                                sSql = sSql + "null,"
                            Else
                                sSql = sSql + LiteralNumericoSql(dtArticulo.Rows(0)("PrecioCosteMedio")) & ","
                            End If

                            If dtArticulo.Rows(0)("PrecioCosteReal") Is System.DBNull.Value Then
                                sSql = sSql + "null,"
                            Else
                                sSql = sSql + LiteralNumericoSql(dtArticulo.Rows(0)("PrecioCosteReal")) & ","
                            End If

                            sSql = sSql & dtsDeAlbaran.Tables(0).Rows(0)("CodigoDeCliente") & "," & dtsTemp.Tables(0).Rows(0)("Contador") & ",1)"
                            Aplicacion.ExecuteSQL(oConexion, sSql, oTrans)
                        Else
                            ' sSql still holds the lookup query at this point, so that query is
                            ' what gets logged. The composite path writes no such log line.
                            EscribeLog("Movimiento repetido: " & sSql)
                        End If
                    End If

                End If

            Next


            ' The column is assigned to itself, so no value changes; the statement only issues one
            ' more UPDATE on the header row within the transaction.
            sSql = "UPDATE AlbaranTraspaso SET CodigoDeCuenta=CodigoDeCuenta WHERE Numero={0} AND Año={1} AND Serie='{2}'"
            sSql = String.Format(sSql, Numero, Año, Replace(Serie, "'", "''"))
            Aplicacion.ExecuteSQL(oConexion, sSql, oTrans)


            ''Hago commit de la transaccion
            oTrans.Commit()

            ''Cierro conexiones
            Aplicacion.CerrarConexion(oConexion)

            Return True

        Catch ex As Exception
            ' sSql holds the last statement built before the failure, so the log shows which step
            ' was running alongside the message.
            EscribeLog("Error cancelando traspaso: " & ex.Message & " --> " & sSql)
            sMensajeError = ex.Message
            ''Hago rollback de la transaccion
            If oTrans.Connection IsNot Nothing Then oTrans.Rollback()

            ''Cierro conexiones
            Aplicacion.CerrarConexion(oConexion)

            ' Returns False after the rollback, and the caller reads the reason from
            ' sMensajeError.
            Return False
        End Try

    End Function

End Class
