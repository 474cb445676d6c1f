' Computes loyalty points for the current sale and picks an alternative VAT type for an article,
' as part of the Venta class working on its shared Venta.Lineas, Venta.Cliente and
' Venta.ImporteTotalVenta data. CalculoPuntosVenta walks the sale lines and finds, for each, the
' most specific active rule in the PuntosDesglose table. It adds percentage-based or per-unit
' points, rounds the total once, and then calls CalculoPuntosVentaPuntosAcumulativos, whose
' positive result replaces its own. The VAT functions read a configurable boolean column of the
' customer and a configurable text column of the article. They fall back to a default type when
' the option is off, the value is empty or unknown, or anything fails.
Imports CynoRex.TPV.Net.Helpers

Partial Public Class Venta

    ''' <summary>
    ''' Handler signatures for the sale's notifications; none carries a sender, and the error
    ''' handler passes a message string alongside the event arguments.
    ''' </summary>
    Public Delegate Sub CambioEnTotalesEventHandler()
    Public Delegate Sub CambioPosicionFilaEventHandler(ByVal Contador As Integer, ByVal MostrarEnVisor As Boolean)
    Public Delegate Sub MuestraArticuloVisorEventHandler(ByVal sArticulo As String)
    Public Delegate Sub VentaErrorEventHandler(ByVal e As System.EventArgs, ByVal sMensaje As String)

#Region "Operaciones sobre Puntos."


    ''' <summary>
    ''' Calcula los puntos de la venta
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalculoPuntosVentaPuntosAcumulativos() As Integer

        ' douTotalPuntos is assigned only after all three blocks finish, so any exception makes
        ' the function return 0 even if some points were already counted.
        Dim strSQL As String = ""
        Dim douTotalPuntos As Double = 0
        Dim intPuntosPorArticulo As Integer = 0
        Dim intPuntosPorImporteTotalFamilias As Integer = 0
        Dim intPuntosPorImporteTotalArticulos As Integer = 0

        Try
            Dim dtrs() As DataRow
            Dim dttPuntosArticulo As DataTable

            'Recorremos las lineas que tienen Impote para ver los puntos por articulo si procede

            dtrs = Venta.Lineas.Select("Importe<>0")
            ' Per-article rule: rows are ordered by Puntos descending, so only the highest-scoring
            ' active rule for the product counts, multiplied by the quantity truncated toward
            ' zero; a 5-point rule and a quantity of 2.7 give 5 * 2 = 10.
            For intContador As Integer = 0 To dtrs.Length - 1

                ' Quotes in the article code are doubled before being embedded, so the literal
                ' stays well formed; every code placed into SQL text in this file is treated the
                ' same way.
                strSQL = "CodigoProducto=N'" & Replace(dtrs(intContador).Item("CodigoDeArticulo"), "'", "''") & "' AND EsArticulo=1 AND NOT Puntos IS NULL "
                ' Validity window: a rule applies when it has no FechaBaja or ends after the
                ' current date, and has no FechaAlta or started on or before it; style 103 reads
                ' the date as day/month/year.
                strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(True) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(True) & "',103) Or FechaAlta Is NULL))"
                strSQL += " ORDER BY Puntos DESC"

                dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
                If Not dttPuntosArticulo Is Nothing AndAlso dttPuntosArticulo.Rows.Count > 0 _
                       AndAlso dttPuntosArticulo.Rows(0).Item("Puntos") > 0 Then
                    'Tiene definidos puntos por este articulo o por alguna clasificacion del mismo.
                    intPuntosPorArticulo += dttPuntosArticulo.Rows(0).Item("Puntos") * Fix(dtrs(intContador).Item("CantidadFacturada"))
                End If

            Next

            'Verificamos si tenemos definidos puntos por valor vendido de un familia o fabricanta
            strSQL = "EsFamilia=1 AND NOT Puntos IS NULL AND NOT ValorTramo IS NULL AND NOT ImporteMinimo IS NULL "
            strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(True) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(True) & "',103) Or FechaAlta Is NULL))"
            strSQL += " ORDER BY Puntos DESC"

            dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
            ' The whole family block is skipped when the first row returned has Puntos of 0 or
            ' less. Rows are ordered by Puntos descending, so that only happens when no rule
            ' has positive points.
            If Not dttPuntosArticulo Is Nothing AndAlso dttPuntosArticulo.Rows.Count > 0 _
                   AndAlso dttPuntosArticulo.Rows(0).Item("Puntos") > 0 Then
                'Tiene definidos puntos por familia y/o fabricante
                'Recorremos la tabla obtenida y mirámos el importe total de la misma respecto a todas las lineas
                'de esa familia.
                Dim douImporteArticuloTotal As Double
                ' Each family rule is evaluated on its own, so several families in one sale each
                ' add their points, and two active rules for the same family both add.
                For intContador As Integer = 0 To dttPuntosArticulo.Rows.Count - 1
                    douImporteArticuloTotal = 0
                    For intContador2 As Integer = 0 To dtrs.Length - 1
                        ' The family of each line is fetched from Articulos with one query per
                        ' line and per rule; an article without a family yields an empty string,
                        ' which only matches a rule whose CodigoProducto is empty.
                        If dttPuntosArticulo.Rows(intContador).Item("CodigoProducto") = _
                            ExecuteSQLScalar("SELECT CASE WHEN Familia IS NULL THEN '' ELSE Familia END AS CodFam FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtrs(intContador2).Item("CodigoDeArticulo"), "'", "''") & "'", True) Then
                            'Es de la misma familia
                            douImporteArticuloTotal += CType(dtrs(intContador2).Item("Importe"), Double)
                        End If
                    Next
                    'Comprobamos que tiene los mínimos para conseguir los puntos
                    If douImporteArticuloTotal >= dttPuntosArticulo.Rows(intContador).Item("ImporteMinimo") Then
                        ' Worked example: lines of one family totalling 47.50, with ImporteMinimo
                        ' 20, ValorTramo 10 and Puntos 3, give Fix(4.75) * 3 = 12 points; a total
                        ' of 19.99 gives none.
                        intPuntosPorImporteTotalFamilias += Fix(douImporteArticuloTotal / dttPuntosArticulo.Rows(intContador).Item("ValorTramo")) * dttPuntosArticulo.Rows(intContador).Item("Puntos")
                    End If

                Next

            End If

            'Verificamos si tenemos definidos puntos por valor vendido de un articulo

            strSQL = "EsFamilia=0 AND NOT Puntos IS NULL AND NOT ValorTramo IS NULL AND NOT ImporteMinimo IS NULL"
            strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(True) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(True) & "',103) Or FechaAlta Is NULL))"
            ' Ordering by ImporteMinimo descending makes the loop below apply only the highest
            ' threshold the sale total exceeds; the guard that follows checks Puntos only on that
            ' highest-threshold row.
            strSQL += " ORDER BY ImporteMinimo DESC"

            dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
            If Not dttPuntosArticulo Is Nothing AndAlso dttPuntosArticulo.Rows.Count > 0 _
                   AndAlso dttPuntosArticulo.Rows(0).Item("Puntos") > 0 Then
                'Recorremos los tramos de mayor a menor importe mínimo y aplicamos el primero que se supere
                For intContador As Integer = 0 To dttPuntosArticulo.Rows.Count - 1

                    ' The comparison is strict, so a total exactly equal to ImporteMinimo does not
                    ' reach that tier. With tiers of 100 and 50, a total of 120, ValorTramo 20 and
                    ' Puntos 2, the result is Fix(6) * 2 = 12 from the 100 tier, and the 50 tier
                    ' is never examined.
                    If Venta.ImporteTotalVenta > dttPuntosArticulo.Rows(intContador).Item("ImporteMinimo") Then
                        intPuntosPorImporteTotalArticulos = Fix(Venta.ImporteTotalVenta / dttPuntosArticulo.Rows(intContador).Item("ValorTramo")) * dttPuntosArticulo.Rows(intContador).Item("Puntos")
                        Exit For
                    End If
                Next

            End If

            'Deberiamos tener los puntos obtenidos
            douTotalPuntos = intPuntosPorArticulo + intPuntosPorImporteTotalFamilias + intPuntosPorImporteTotalArticulos

        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so the caller just receives 0.
            MsgBox(ex.Message)

        Finally

        End Try

        Return CInt(douTotalPuntos)

    End Function

    ''' <summary>
    ''' Calcula los puntos de la venta
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalculoPuntosVenta() As Integer

        Dim strSQL As String = ""
        Dim strFechaAlta As String = ""
        Dim strFechaUltimaModificacion As String = ""
        ' Fractional points from every line accumulate here before a single rounding step at the
        ' end, so small per-line fractions can add up to whole points.
        Dim douTotalPuntos As Double
        Dim lngPuntosDesgloseIndice As Long

        Dim intPuntosPorImporteTotal As Integer
        Dim intPuntosPorImporteTotalFamilias As Integer

        Try
            Dim dtrs() As DataRow
            Dim dttArticulos As DataTable
            Dim dttPuntosArticulo As DataTable

            ' In per-unit mode, zero-price lines are kept because each unit earns a point whatever
            ' its price; otherwise lines with Importe 0 are dropped up front.
            If Parametros.Especiales.Fidelizacion.blnPuntosPorCantidad Then
                dtrs = Venta.Lineas.Select() 'Buscamos todas las lineas y luego descartaremos los artículos que no tengan puntos
            Else
                dtrs = Venta.Lineas.Select("Importe<>0")
            End If
            For intContador As Integer = 0 To dtrs.Length - 1

                ' dttArticulos.Rows(0) is read without a row-count check, so every sale line's
                ' article code is expected to exist in Articulos.
                dttArticulos = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtrs(intContador).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                ' Lookup chain: article, then Temporada, Marca, Fabricante, Subfamilia and
                ' Familia. Each later query runs only when the earlier ones found no active rule
                ' and the article has a value in that column, so the most specific classification
                ' with a rule wins.
                strSQL = "CodigoProducto=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' AND EsArticulo=1"
                strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaAlta Is NULL))"

                dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)

                If dttPuntosArticulo Is Nothing OrElse dttPuntosArticulo.Rows.Count = 0 Then
                    If Not dttArticulos.Rows(0).Item("Temporada") Is DBNull.Value Then
                        strSQL = "CodigoProducto=N'" & Replace(dttArticulos.Rows(0).Item("Temporada"), "'", "''") & "'  AND EsTemporada=1"
                        strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaAlta Is NULL))"
                        dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
                    End If
                End If
                If dttPuntosArticulo Is Nothing OrElse dttPuntosArticulo.Rows.Count = 0 Then
                    If Not dttArticulos.Rows(0).Item("Marca") Is DBNull.Value Then
                        strSQL = "CodigoProducto=N'" & Replace(dttArticulos.Rows(0).Item("Marca"), "'", "''") & "'  AND EsMarca=1"
                        strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaAlta Is NULL))"
                        dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
                    End If
                End If

                If dttPuntosArticulo Is Nothing OrElse dttPuntosArticulo.Rows.Count = 0 Then
                    If Not dttArticulos.Rows(0).Item("Fabricante") Is DBNull.Value Then
                        strSQL = "CodigoProducto=N'" & Replace(dttArticulos.Rows(0).Item("Fabricante"), "'", "''") & "'  AND EsFabricante=1"
                        strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaAlta Is NULL))"
                        dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
                    End If
                End If

                If dttPuntosArticulo Is Nothing OrElse dttPuntosArticulo.Rows.Count = 0 Then
                    If Not dttArticulos.Rows(0).Item("Subfamilia") Is DBNull.Value Then
                        strSQL = "CodigoProducto=N'" & Replace(dttArticulos.Rows(0).Item("Subfamilia"), "'", "''") & "'  AND EsSubfamilia=1"
                        strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaAlta Is NULL))"
                        dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
                    End If
                End If

                If dttPuntosArticulo Is Nothing OrElse dttPuntosArticulo.Rows.Count = 0 Then
                    If Not dttArticulos.Rows(0).Item("Familia") Is DBNull.Value Then
                        strSQL = "CodigoProducto=N'" & Replace(dttArticulos.Rows(0).Item("Familia"), "'", "''") & "'  AND EsFamilia=1"
                        strSQL += " AND ((FechaBaja>CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaBaja Is NULL) AND (FechaAlta<=CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaAlta Is NULL))"
                        dttPuntosArticulo = ExecuteSQL2DT("SELECT * FROM PuntosDesglose WHERE " & strSQL, False, True)
                    End If
                End If

                ' A line whose article matched no rule at any level earns nothing; when several
                ' rules match, row 0 is the starting candidate for the choice below.
                If Not dttPuntosArticulo Is Nothing AndAlso dttPuntosArticulo.Rows.Count > 0 Then

                    strFechaAlta = ""
                    strFechaUltimaModificacion = ""
                    If Not dttPuntosArticulo.Rows(0).Item("FechaAlta") Is DBNull.Value Then
                        strFechaAlta = dttPuntosArticulo.Rows(0).Item("FechaAlta")
                    Else
                        strFechaUltimaModificacion = dttPuntosArticulo.Rows(0).Item("FechaUltimaModificacion")
                    End If

                    'Bucamos el último
                    lngPuntosDesgloseIndice = 0

                    ' A row with FechaAlta replaces the candidate when its FechaAlta is greater
                    ' than the best FechaAlta seen so far. Rows without FechaAlta compete on
                    ' FechaUltimaModificacion instead. The two bests are tracked separately and
                    ' both update the same index, so the index ends on the last row that won on
                    ' either track.
                    If dttPuntosArticulo.Rows.Count > 1 Then
                        For intContador2 As Integer = 1 To dttPuntosArticulo.Rows.Count - 1
                            If Not dttPuntosArticulo.Rows(intContador2).Item("FechaAlta") Is DBNull.Value Then
                                If strFechaAlta = "" OrElse dttPuntosArticulo.Rows(intContador2).Item("FechaAlta") > strFechaAlta Then
                                    strFechaAlta = dttPuntosArticulo.Rows(intContador2).Item("FechaAlta")
                                    lngPuntosDesgloseIndice = intContador2
                                End If
                            Else
                                If strFechaUltimaModificacion = "" OrElse strFechaUltimaModificacion < dttPuntosArticulo.Rows(intContador2).Item("FechaUltimaModificacion") Then
                                    strFechaUltimaModificacion = dttPuntosArticulo.Rows(intContador2).Item("FechaUltimaModificacion")
                                    lngPuntosDesgloseIndice = intContador2
                                End If
                            End If
                        Next
                    End If

                    ' Per-unit mode ignores the chosen rule's percentages: each line adds its
                    ' quantity truncated toward zero, so 3.5 units add 3 points, provided some
                    ' rule was found for the article.
                    If Parametros.Especiales.Fidelizacion.blnPuntosPorCantidad Then
                        douTotalPuntos += Fix(dtrs(intContador).Item("CantidadFacturada"))
                    Else

                        'Asignamos 0 si es nulo para que no de error al multiplicar
                        If dtrs(intContador).Item("Importe") Is DBNull.Value Then
                            ' Null amounts are written back as 0 into the sale line itself, so
                            ' this calculation also alters Venta.Lineas.
                            dtrs(intContador).Item("Importe") = 0
                        End If
                        If dtrs(intContador).Item("ImportePVP") Is DBNull.Value Then
                            dtrs(intContador).Item("ImportePVP") = 0
                        End If
                        ' Both amounts are rounded to the company's DecimalesImporte before the
                        ' comparison below, so tiny floating differences do not count as a changed
                        ' price.
                        Dim douImporte As Double = Math.Round(dtrs(intContador).Item("Importe"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                        Dim douImportePVP As Double = Math.Round(dtrs(intContador).Item("ImportePVP"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                        ' Si el Importe Modificado no es el mismo que el PVP y existe una promoción
                        If Not (douImporte = douImportePVP) AndAlso Not dtrs(intContador).Item("Promocion") Is DBNull.Value AndAlso dtrs(intContador).Item("Promocion") <> "" Then
                            'Calculamos los puntos con el precio de la promoción
                            If dttPuntosArticulo.Rows(lngPuntosDesgloseIndice).Item("PorPrecioPromocion") Is DBNull.Value Then
                                ' A missing percentage is stored as 0 in the fetched rule table,
                                ' so the line still adds zero points instead of failing on the
                                ' multiplication.
                                dttPuntosArticulo.Rows(lngPuntosDesgloseIndice).Item("PorPrecioPromocion") = 0
                            End If
                            ' Promotion case, used only when the rounded price differs from the
                            ' PVP and a Promocion code is present: Importe 30 with
                            ' PorPrecioPromocion 10 adds 3.0 points. The unrounded Importe is the
                            ' one multiplied.
                            douTotalPuntos += (dtrs(intContador).Item("Importe") * (dttPuntosArticulo.Rows(lngPuntosDesgloseIndice).Item("PorPrecioPromocion") / 100))
                        Else
                            'Calculamos los puntos con el precio de la tarifa
                            If dttPuntosArticulo.Rows(lngPuntosDesgloseIndice).Item("PorPrecioTarifa") Is DBNull.Value Then
                                dttPuntosArticulo.Rows(lngPuntosDesgloseIndice).Item("PorPrecioTarifa") = 0
                            End If
                            ' Tariff case: Importe 12.40 with PorPrecioTarifa 5 adds 0.62 points,
                            ' which stays fractional until the final rounding.
                            douTotalPuntos += (dtrs(intContador).Item("Importe") * (dttPuntosArticulo.Rows(lngPuntosDesgloseIndice).Item("PorPrecioTarifa") / 100))
                        End If
                    End If

                End If

            Next

            'SI ESTA DEFINIDO EL IGNORAR CAMBIO NO REDONDEAMOS
            If Parametros.Especiales.Fidelizacion.blnIgnorarCambioAlGenerarPuntos Then

                ' Rounding down turns 7.9 points into 7; otherwise Math.Round rounds half to even
                ' by default, so 7.5 gives 8 and 6.5 gives 6.
                If Parametros.Especiales.Fidelizacion.blnRedondearAlaBaja Then
                    intPuntosPorImporteTotal = CType(Fix(douTotalPuntos), Integer)
                Else
                    intPuntosPorImporteTotal = CType(Int(System.Math.Round(douTotalPuntos)), Integer)
                End If

            Else

                ' Without the option, turning the fractional total into whole points is left to
                ' DAL.Rutinas.PuntosSegunImporte.
                intPuntosPorImporteTotal = DAL.Rutinas.PuntosSegunImporte(douTotalPuntos)


            End If

            intPuntosPorImporteTotalFamilias = 0
            ' Accumulative points are not added to the percentage-based ones: any positive
            ' accumulative result replaces them entirely, so 4 accumulative points against 9
            ' computed ones returns 4.
            intPuntosPorImporteTotalFamilias = CalculoPuntosVentaPuntosAcumulativos()

            If intPuntosPorImporteTotalFamilias > 0 Then
                Return intPuntosPorImporteTotalFamilias
            Else
                Return intPuntosPorImporteTotal
            End If

        Catch ex As Exception
            ' After the message is shown, execution leaves the Try without reaching a Return, so
            ' the function yields the Integer default of 0.
            MsgBox(ex.Message)

        Finally

        End Try


    End Function

#End Region


    ''' <summary>
    ''' Reads the configured flag column from row 0 of the given customer table, matching the
    ''' configured name case-insensitively by upper-casing both sides. It returns False when the
    ''' option is off or the name is none of the three handled. For the third column only a True
    ''' value returns early; any other value falls through to the final False.
    ''' </summary>
    Private Shared Function ClienteConIvaAlternativo(ByVal dttCliente As DataTable) As Boolean
        If (Parametros.General.Configuracion.blnActivarIvaAlternativo) Then
            Select Case Parametros.General.Configuracion.strCampoClienteIvaAlternativo.ToUpper
                Case "ClientesExtendidoBooleano1".ToUpper
                    Return dttCliente.Rows(0).Item("ClientesExtendidoBooleano1")
                Case "ClientesExtendidoBooleano2".ToUpper
                    Return dttCliente.Rows(0).Item("ClientesExtendidoBooleano2")
                Case "ClientesExtendidoBooleano3".ToUpper
                    If dttCliente.Rows(0).Item("ClientesExtendidoBooleano3") Then Return True
            End Select
        End If
        Return False
    End Function

    ''' <summary>
    ''' Devuelve si el artículo tiene definido el IVA alternativo.
    ''' </summary>
    ''' <param name="dttCodigoArticulo">Registro del artículo.</param>
    ''' <param name="sIvaDefecto">Tipo de IVA por defecto.</param>
    ''' <returns>Devuelve el tipo de IVA.</returns>
    ''' <remarks></remarks>
    Public Shared Function ComprobarIvaAlternativo(ByVal dttCodigoArticulo As DataTable, Optional ByVal sIvaDefecto As String = "") As String

        ' Establecemos el tipo por defecto
        ComprobarIvaAlternativo = sIvaDefecto

        ' The function name serves as the result variable: it starts as sIvaDefecto and keeps
        ' another value only when the whole chain succeeds. Any exception returns sIvaDefecto,
        ' including a null customer flag or article column that cannot convert to Boolean or
        ' String.
        Try
            ' Miramos si está activada la opción
            If (Parametros.General.Configuracion.blnActivarIvaAlternativo) Then
                ' Comprobamos si el cliente tiene activado el IVA alternativo
                Dim blnClienteAlternativo As Boolean = False
                ' Same flag selection as ClienteConIvaAlternativo, but read from the sale's own
                ' Venta.Cliente rather than a passed table; an unrecognised column name leaves the
                ' flag False and the default type stands.
                Select Case Parametros.General.Configuracion.strCampoClienteIvaAlternativo.ToUpper
                    Case "ClientesExtendidoBooleano1".ToUpper
                        blnClienteAlternativo = Venta.Cliente.Rows(0).Item("ClientesExtendidoBooleano1")
                    Case "ClientesExtendidoBooleano2".ToUpper
                        blnClienteAlternativo = Venta.Cliente.Rows(0).Item("ClientesExtendidoBooleano2")
                    Case "ClientesExtendidoBooleano3".ToUpper
                        blnClienteAlternativo = Venta.Cliente.Rows(0).Item("ClientesExtendidoBooleano3")
                End Select

                ' Si el cliente tiene activado el IVA alternativo
                If blnClienteAlternativo Then
                    ' Asignamos el tipo de IVA del campo configurado del artículo
                    Select Case Parametros.General.Configuracion.strCampoArticuloIvaAlternativo.ToUpper
                        ' The article column that holds the alternative type is also chosen by
                        ' configuration, matched case-insensitively, and a name outside these
                        ' eight leaves the default in place. The value read is then looked up by
                        ' Tipo in Aplicacion.dttIVAEmpresa and replaced by sIvaDefecto when no
                        ' such type exists, so only types known to the company are returned.
                        Case "ArticulosExtendidoNombre1".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoNombre1")
                        Case "ArticulosExtendidoNombre2".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoNombre2")
                        Case "ArticulosExtendidoNombre3".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoNombre3")
                        Case "ArticulosExtendidoNombreEx1".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1")
                        Case "ArticulosExtendidoNombreEx2".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2")
                        Case "ArticulosExtendidoObservaciones1".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1")
                        Case "ArticulosExtendidoObservaciones2".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2")
                        Case "ArticulosExtendidoObservaciones3".ToUpper
                            ComprobarIvaAlternativo = dttCodigoArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3")
                    End Select

                    ' Si tiene tipo
                    If Not ComprobarIvaAlternativo Is Nothing AndAlso ComprobarIvaAlternativo <> "" Then
                        ' Miramos si el tipo está buscamos el tipo
                        Dim drwTiposIva() As DataRow = Aplicacion.dttIVAEmpresa.Select("Tipo='" & ComprobarIvaAlternativo & "'", "Tipo")
                        ' Si no existe el tipo devolvemos el por defecto
                        If drwTiposIva.Length = 0 Then ComprobarIvaAlternativo = sIvaDefecto
                    End If
                End If
            End If

            ' Si no tiene tipo establecemos el por defecto
            If ComprobarIvaAlternativo = "" Then ComprobarIvaAlternativo = sIvaDefecto

        Catch ex As Exception
            ' Si hay error devolvemos el IVA por defecto.
            Return sIvaDefecto
        End Try

    End Function

End Class
