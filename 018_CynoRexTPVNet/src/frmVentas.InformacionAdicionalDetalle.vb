' Writes each sale line's additional detail data into the InformacionAdicionalDetalleVenta table,
' with one INSERT for each line that carries such data. For each such line, the packed
' InformacionAdicional text is split on "#". Each piece is matched by position to one of the
' optional extended article columns that the company settings switch on, so the column list and
' the value list must walk those settings in the same order. Numeric and boolean pieces go through
' ValorNumericoSQL, which reports a bad value by clearing a flag that the caller passes in. That
' cleared flag, or a failed INSERT, logs the statement and ends the loop with bError set.
Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Reads the shared Venta tables (Cabecera, Cliente and Lineas) and the company settings row.
    ''' bError comes back True when a line held a value that would not parse or when its INSERT
    ''' threw. Each line is sent as its own statement, so lines written before the failing one stay
    ''' in the table.
    ''' </summary>
    Public Shared Sub ActualizaInformacionAdicionalDetalleVenta(ByRef bError As Boolean)
        Dim dta As DataTable
        Dim i As Integer
        Dim lIndice As Long
        Dim sOBS As String
        Dim strDatosAEvaluar() As String
        Dim strValorAEvaluar As String
        Dim bDatosValidos As Boolean
        Dim strSQL As String = ""
        bError = False
        ' The table, and below each row, are marked Unchanged before any values are read.
        Venta.Lineas.AcceptChanges()
        For i = 0 To Venta.Lineas.Rows.Count - 1

            Venta.Lineas.Rows(i).AcceptChanges()

            ' Lines with null or empty InformacionAdicional are skipped and get no row.
            If Venta.Lineas.Rows(i).Item("InformacionAdicional") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(i).Item("InformacionAdicional") <> "" Then

                ' The article row supplies Descripcion further down, so the code must exist in
                ' Articulos. Quotes are doubled so the code stays one SQL literal.
                dta = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                ' The text is framed by one delimiter at each end. The first character is dropped
                ' here and the last on the next line, so the field needs at least two characters.
                strValorAEvaluar = Mid(Venta.Lineas.Rows(i).Item("InformacionAdicional"), 2)
                strValorAEvaluar = Mid(strValorAEvaluar, 1, strValorAEvaluar.Length - 1)
                ' Example: "#A#B#" becomes "A#B#", then "A#B", then the pieces {"A", "B"}. An
                ' empty piece between two delimiters stays in the array as an empty string.
                strDatosAEvaluar = Split(strValorAEvaluar, "#")
                ' Reset for each line, because ValorNumericoSQL only ever sets it to False.
                bDatosValidos = True
                ' Columns are appended in a fixed flag order that the VALUES part below repeats
                ' exactly. Moving or adding a flag in one list without the other shifts every
                ' later value into the wrong column.
                strSQL = "INSERT INTO InformacionAdicionalDetalleVenta (Tienda,Caja,Fecha,Ticket,ConceptoId,CodigoDeCliente,Serie,CodigoDeArticulo,Descripcion"
                ' Each enabled company flag adds one column. A disabled flag leaves its column out
                ' of the statement entirely.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha1") Then strSQL &= ",ArticulosExtendidoFecha1"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha2") Then strSQL &= ",ArticulosExtendidoFecha2"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha3") Then strSQL &= ",ArticulosExtendidoFecha3"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre1") Then strSQL &= ",ArticulosExtendidoNombre1"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre2") Then strSQL &= ",ArticulosExtendidoNombre2"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre3") Then strSQL &= ",ArticulosExtendidoNombre3"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombreEx1") Then strSQL &= ",ArticulosExtendidoNombreEx1"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombreEx2") Then strSQL &= ",ArticulosExtendidoNombreEx2"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones1") Then strSQL &= ",ArticulosExtendidoObservaciones1"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones2") Then strSQL &= ",ArticulosExtendidoObservaciones2"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones3") Then strSQL &= ",ArticulosExtendidoObservaciones3"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador1") Then strSQL &= ",ArticulosExtendidoNumerador1"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador2") Then strSQL &= ",ArticulosExtendidoNumerador2"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador3") Then strSQL &= ",ArticulosExtendidoNumerador3"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado1") Then strSQL &= ",ArticulosExtendidoAcumulado1"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado2") Then strSQL &= ",ArticulosExtendidoAcumulado2"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado3") Then strSQL &= ",ArticulosExtendidoAcumulado3"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano1") Then strSQL &= ",ArticulosExtendidoBooleano1"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano2") Then strSQL &= ",ArticulosExtendidoBooleano2"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano3") Then strSQL &= ",ArticulosExtendidoBooleano3"
                ' CodigoParLotSerie is always the last column, and it receives the line's
                ' Observaciones text built further down.
                strSQL &= ",CodigoParLotSerie"
                strSQL &= ")"
                ' Tienda and Caja come from the running application. The rest of the key comes
                ' from the sale header and customer: Ticket is NumeroDeDocumento and ConceptoId is
                ' TipoDeDocumento.
                strSQL &= " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ","
                ' Style 103 reads the text as dd/mm/yyyy, so FechaOperacion is written in that
                ' order with the invariant culture.
                strSQL &= " CONVERT(Datetime,'" & Helpers.DAL.Rutinas.FechaEstilo103(CDate(Venta.Cabecera.Rows(0).Item("FechaOperacion"))) & "',103)," & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ","
                strSQL &= "'" & Venta.Cabecera.Rows(0).Item("TipoDeDocumento") & "'," & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ","
                strSQL &= "'" & Venta.Cabecera.Rows(0).Item("SerieDocumento") & "','" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "',"
                ' Descripcion is taken from the article record, not from the sale line, and is
                ' sent as a Unicode literal.
                strSQL &= "N'" & Replace(dta.Rows(0).Item("Descripcion"), "'", "''") & "'"

                ' lIndice is the position in the split array, and it advances only for enabled
                ' flags, so the k-th piece belongs to the k-th enabled column. Example: with only
                ' Fecha1 and Nombre2 on, "#X#Y#" gives X to Fecha1 and Y to Nombre2. The array
                ' needs at least one piece per enabled flag, or the index runs past its end.
                lIndice = 0
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha1") Then
                    ' A non-empty date piece is sent as text and converted with style 103, so it
                    ' must be written day first. An empty piece falls back to today's date instead
                    ' of null.
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ", CONVERT(Datetime,'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "',103)"
                    Else
                        strSQL &= ", CONVERT(Datetime,'" & Now.Date & "',103)"
                    End If
                    lIndice += 1
                End If
                ' Same rule as the first date column, using the next piece in order.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha2") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ", CONVERT(Datetime,'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "',103)"
                    Else
                        strSQL &= ", CONVERT(Datetime,'" & Now.Date & "',103)"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha3") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ", CONVERT(Datetime,'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "',103)"
                    Else
                        strSQL &= ", CONVERT(Datetime,'" & Now.Date & "',103)"
                    End If
                    lIndice += 1
                End If
                ' Text pieces go as Unicode literals with quotes doubled. An empty piece stores an
                ' empty string, not null.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre1") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre2") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre3") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                ' The NombreEx and Observaciones columns follow the same text rule and consume
                ' pieces in the same sequence.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombreEx1") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombreEx2") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones1") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones2") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones3") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= ",N'" & Replace(strDatosAEvaluar(lIndice), "'", "''") & "'"
                    Else
                        strSQL &= ",''"
                    End If
                    lIndice += 1
                End If
                ' Numeric pieces replace the application's decimal separator with a dot before
                ' parsing. For example, with "," as the separator, "12,5" becomes "12.5" and is
                ' written as 12.5. An empty piece stores null, and an unparseable one clears
                ' bDatosValidos.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador1") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= "," & ValorNumericoSQL(Replace(strDatosAEvaluar(lIndice), Aplicacion.sSeparadorDecimales, "."), bDatosValidos)
                    Else
                        strSQL &= ",null"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador2") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= "," & ValorNumericoSQL(Replace(strDatosAEvaluar(lIndice), Aplicacion.sSeparadorDecimales, "."), bDatosValidos)
                    Else
                        strSQL &= ",null"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador3") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= "," & ValorNumericoSQL(Replace(strDatosAEvaluar(lIndice), Aplicacion.sSeparadorDecimales, "."), bDatosValidos)
                    Else
                        strSQL &= ",null"
                    End If
                    lIndice += 1
                End If
                ' The Acumulado columns use the same numeric rule as the Numerador columns.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado1") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= "," & ValorNumericoSQL(Replace(strDatosAEvaluar(lIndice), Aplicacion.sSeparadorDecimales, "."), bDatosValidos)
                    Else
                        strSQL &= ",null"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado2") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= "," & ValorNumericoSQL(Replace(strDatosAEvaluar(lIndice), Aplicacion.sSeparadorDecimales, "."), bDatosValidos)
                    Else
                        strSQL &= ",null"
                    End If
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado3") Then
                    If strDatosAEvaluar(lIndice) <> "" Then
                        strSQL &= "," & ValorNumericoSQL(Replace(strDatosAEvaluar(lIndice), Aplicacion.sSeparadorDecimales, "."), bDatosValidos)
                    Else
                        strSQL &= ",null"
                    End If
                    lIndice += 1
                End If
                ' Boolean pieces skip the empty check. An empty piece therefore fails to parse,
                ' writes null and marks the whole line invalid, while a piece such as "1" or "0"
                ' is written as that number.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano1") Then
                    strSQL &= "," & ValorNumericoSQL(strDatosAEvaluar(lIndice), bDatosValidos)
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano2") Then
                    strSQL &= "," & ValorNumericoSQL(strDatosAEvaluar(lIndice), bDatosValidos)
                    lIndice += 1
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano3") Then
                    strSQL &= "," & ValorNumericoSQL(strDatosAEvaluar(lIndice), bDatosValidos)
                    lIndice += 1
                End If

                ' Observaciones is cut to its first 250 characters. A null or empty value gives an
                ' empty string, so the last column always receives a literal.
                If Venta.Lineas.Rows(i).Item("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(i).Item("Observaciones") <> "" Then
                    sOBS = Mid(Venta.Lineas.Rows(i).Item("Observaciones"), 1, 250)
                Else
                    sOBS = ""
                End If
                strSQL &= ",N'" & Replace(sOBS, "'", "''") & "'"
                strSQL &= ")"
                ' One invalid value in the line blocks the whole statement. The SQL is logged,
                ' bError is set and no later lines are processed.
                If Not bDatosValidos Then
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ActualizaInformacionAdicionalDetalleVenta:  SQL: " & strSQL)
                    bError = True
                    Exit For
                End If
                ' A failing INSERT is logged with its full text and ends the loop the same way.
                ' The exception is not rethrown, so callers learn of it only through bError.
                Try
                    VGSQL.ExecuteSQLScalar(strSQL, True)
                Catch ex As Exception
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ActualizaInformacionAdicionalDetalleVenta:  SQL: " & strSQL)
                    bError = True
                    Exit For
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns text into an invariant-culture SQL number literal, or the word null. The Float style
    ''' allows a sign, a decimal point, an exponent and surrounding blanks, but no thousands
    ''' separator, so "1e2" yields "100" while "1,000" fails. bValido is only ever cleared here,
    ''' never set, so one failure sticks until the caller resets it for the next line.
    ''' </summary>
    Private Shared Function ValorNumericoSQL(ByVal sValor As String, ByRef bValido As Boolean) As String
        Dim dValor As Decimal
        If Decimal.TryParse(sValor, Global.System.Globalization.NumberStyles.Float, Global.System.Globalization.CultureInfo.InvariantCulture, dValor) Then
            Return dValor.ToString(Global.System.Globalization.CultureInfo.InvariantCulture)
        End If
        bValido = False
        Return "null"
    End Function

End Class
