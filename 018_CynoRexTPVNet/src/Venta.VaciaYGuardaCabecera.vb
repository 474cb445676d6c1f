' Resets or saves the held sale of a table, with Cabecera.Rows(0) as the header and Lineas as its
' lines; every method here expects that header row to exist. Vacia either removes the held sale
' from TPVVentasEnReposo and its lines table, or keeps the header, clears its document fields,
' writes it back and deletes only the lines; in both cases it then reloads Lineas and adds
' client-side columns. FacturarLineas flags each line of Lineas as invoiced and saves it one by
' one. GuardaCabecera writes a small set of header fields back to the same held-sale row, matched
' by store, table and section.
Imports System.Data
Imports System.Data.SqlClient
Imports CynoRex.Helpers.Aplicacion
Imports CynoRex.TPV.Net.Aplicacion
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.Helpers
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports CynoRex.Helpers.VGSQL
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Parametros.SeleccionMesa.Opciones

Partial Public Class Venta

    Sub Vacia()

        Try
            Dim strSQL As String
            Dim s As String
            ' Or evaluates both sides. The held sale is deleted outright when empty held sales are
            ' not shown or a seller is linked to a single sale; otherwise the header row is kept
            ' for reuse.
            If SeleccionMesa.Formulario.blnMostrarVentasEnReposoVacias = False Or Parametros.Vendedores.Formulario.blnVincularVentaUnica Then
                'Borrar de la mesa
                strSQL = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2}  AND SeccionId='{3}'"
                ' This branch filters by till and Aplicacion.Seccion, while the other branch uses
                ' the header's NumeroDeTienda and SeccionId and no till.
                strSQL = String.Format(strSQL, intNumeroDeTienda, Cabecera.Rows(0).Item("Mesa"), Aplicacion.intNumeroDeCaja, Aplicacion.Seccion)
                ExecuteSQL(strSQL, , True)
                strSQL = "DELETE FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Mesa={1}  AND NumeroDeCaja={2}  AND SeccionId='{3}'"
                strSQL = String.Format(strSQL, intNumeroDeTienda, Cabecera.Rows(0).Item("Mesa"), Aplicacion.intNumeroDeCaja, Aplicacion.Seccion)
                ExecuteSQL(strSQL, , True)
            Else
                With Cabecera
                    ' In the "RES" sector, capacity and client come from the Mesas row of this
                    ' table. With no matching row, capacity is 0 and the usual client is used.
                    If General.Configuracion.strSector.ToUpper = "RES" Then
                        Dim strWhere As String = "NumeroDeTienda=" & .Rows(0).Item("NumeroDeTienda") & " AND " & _
                        "Mesa=" & .Rows(0).Item("Mesa") & " AND Salon='" & .Rows(0).Item("SeccionId") & "'"
                        Dim dttMesa As DataTable
                        dttMesa = ExecuteSQL2DT("SELECt * FROM Mesas WHERE " & strWhere, , True)
                        If Not dttMesa Is Nothing AndAlso dttMesa.Rows.Count > 0 Then
                            .Rows(0).Item("Capacidad") = dttMesa.Rows(0).Item("Capacidad")
                            .Rows(0).Item("CodigoDeCliente") = dttMesa.Rows(0).Item("CodigoDeCliente")
                        Else
                            .Rows(0).Item("Capacidad") = 0
                            .Rows(0).Item("CodigoDeCliente") = General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente")
                        End If
                        'Vincular las ventas de las ventas 
                        If .Rows(0).Item("Observaciones") IsNot DBNull.Value AndAlso InStr(.Rows(0).Item("Observaciones"), "#") > 0 Then
                            Dim strCampos() As String = Split(.Rows(0).Item("Observaciones"), "#")
                            Dim i As Integer
                            Dim dttAux As DataTable
                            For i = 1 To UBound(strCampos) Step 1
                                ' Each part is matched against held-sale Observaciones with LIKE,
                                ' so % and _ in it act as wildcards. Only the first match has its
                                ' Situacion reset.
                                dttAux = ExecuteSQL2DT("SELECT Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & .Rows(0).Item("NumeroDeTienda") & " AND Observaciones like N'" & Replace(strCampos(i), "'", "''") & "' AND SeccionId=N'" & .Rows(0).Item("SeccionId") & "'", , True)
                                If Not dttAux Is Nothing AndAlso dttAux.Rows.Count > 0 Then ' Borrar
                                    ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=0 WHERE NumeroDeTienda=" & .Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & dttAux.Rows(0).Item("Mesa") & " AND SeccionId=N'" & .Rows(0).Item("SeccionId") & "'", , True)
                                Else
                                    Dim lngMesa As Long
                                    ' A part that matches no observation but parses as a whole
                                    ' number is taken as a table number, e.g. "12" resets table
                                    ' 12; any other text is ignored.
                                    If Long.TryParse(strCampos(i), lngMesa) Then
                                        ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=0 WHERE NumeroDeTienda=" & .Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & lngMesa.ToString() & " AND SeccionId=N'" & .Rows(0).Item("SeccionId") & "'", , True)
                                    End If
                                End If
                            Next
                            ' Once the links are cleared, the observation becomes the table's
                            ' Nombre, or its number as text when Nombre is null.
                            .Rows(0).Item("Observaciones") = ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN CAST(Mesa as nvarchar(100)) ELSE Nombre END FROM Mesas WHERE " & strWhere, True)

                        End If
                    Else
                        .Rows(0).Item("Capacidad") = 0
                    End If
                    ' Clearing these fields leaves the header ready for the table's next sale,
                    ' with no document number, origin or discount carried over.
                    .Rows(0).Item("TipoDeDocumento") = ""
                    .Rows(0).Item("NumeroDeDocumento") = 0
                    .Rows(0).Item("SerieDocumento") = ""
                    .Rows(0).Item("Tarifa") = 0
                    .Rows(0).Item("DocumentoImpreso") = False
                    .Rows(0).Item("PorDescuentoUltimo") = 0
                    .Rows(0).Item("Situacion") = 0
                    .Rows(0).Item("PosicionCinta") = 0
                    .Rows(0).Item("FormatoDocumento") = ""
                    .Rows(0).Item("NumeroDeDocumentoOrigen") = ""
                    .Rows(0).Item("TipoDeDocumentoOrigen") = ""
                    .Rows(0).Item("FacturadoEnCaja") = 0
                End With
                Cabecera.Rows(0).Item("DocumentoImpreso") = False

                s = "UPDATE TPVVentasEnReposo SET "
                s &= " Capacidad=" & Cabecera.Rows(0).Item("Capacidad") & ","
                s &= " Situacion='" & Cabecera.Rows(0).Item("Situacion") & "',"
                s &= " TipoDeDocumento='" & Cabecera.Rows(0).Item("TipoDeDocumento") & "',"
                s &= " NumeroDeDocumento=" & Cabecera.Rows(0).Item("NumeroDeDocumento") & ","
                ' A null observation is written as SQL null; otherwise single quotes are doubled,
                ' e.g. it's becomes it''s.
                If Cabecera.Rows(0).Item("Observaciones") Is DBNull.Value Then
                    s &= "Observaciones=null,"
                Else
                    s &= " Observaciones=N'" & Replace(Cabecera.Rows(0).Item("Observaciones"), "'", "''") & "',"
                End If
                ' A null client is replaced by the usual client's code, so the column never
                ' receives an empty value here.
                If Cabecera.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                    s &= "CodigoDeCliente=" & Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") & ","
                Else
                    s &= " CodigoDeCliente=" & Cabecera.Rows(0).Item("CodigoDeCliente") & ","
                End If
                ' IIf turns each Boolean into 1 or 0 for the SQL text.
                s &= " ClienteVentasConImpuestosIncluido=" & IIf(Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido"), 1, 0) & ","
                s &= " ClienteRegargoEnImpuestos=" & IIf(Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos"), 1, 0) & ","
                s &= " ClienteExentoDeImpuestos=" & IIf(Cabecera.Rows(0).Item("ClienteExentoDeImpuestos"), 1, 0) & ","
                s &= " Tarifa='" & Cabecera.Rows(0).Item("Tarifa") & "',"
                s &= " TarifaImpuestosIncluidos=" & IIf(Cabecera.Rows(0).Item("TarifaImpuestosIncluidos"), 1, 0) & ","
                s &= " ClienteHabitual=" & Cabecera.Rows(0).Item("ClienteHabitual") & ","
                s &= " CodigoDeVendedorUltimo=" & Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") & ","
                ' The discount turns into text with the local decimal separator, which is replaced
                ' by '.', e.g. 2,5 becomes 2.5.
                s &= " PorDescuentoUltimo=" & Replace(Cabecera.Rows(0).Item("PorDescuentoUltimo"), sSeparadorDecimales, ".") & ","
                s &= " TipoDeDocumentoOrigen='" & Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") & "',"
                s &= " SerieDocumento='" & Cabecera.Rows(0).Item("SerieDocumento") & "',"
                s &= " NumeroDeDocumentoOrigen='" & Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen") & "',"
                s &= " PosicionCinta=" & Cabecera.Rows(0).Item("PosicionCinta") & ","
                s &= " FormatoDocumento='" & Cabecera.Rows(0).Item("FormatoDocumento") & "',"
                ' CONVERT style 103 reads the date text as day/month/year.
                s &= " FechaOperacion=CONVERT(Datetime,'" & Cabecera.Rows(0).Item("FechaOperacion") & "',103),"
                s &= " DocumentoImpreso=" & IIf(Cabecera.Rows(0).Item("DocumentoImpreso"), 1, 0) & ","
                s &= " FacturadoEnCaja=" & Cabecera.Rows(0).Item("FacturadoEnCaja")
                s &= " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND SeccionID='" & Cabecera.Rows(0).Item("SeccionId") & "'"
                ExecuteSQL(s, , True)
                'Borrar las lineas de la venta
                strSQL = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND SeccionId='{2}'"
                strSQL = String.Format(strSQL, Cabecera.Rows(0).Item("NumeroDeTienda"), Cabecera.Rows(0).Item("Mesa"), Cabecera.Rows(0).Item("SeccionId"))
                ExecuteSQL(strSQL, , True)
            End If
            'Leer las lineas de la venta
            strSQL = "SELECT * FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND SeccionId='{2}'"
            strSQL = String.Format(strSQL, Cabecera.Rows(0).Item("NumeroDeTienda"), Cabecera.Rows(0).Item("Mesa"), Cabecera.Rows(0).Item("SeccionId"))
            ' Both branches end here, so Lineas always gets a fresh table with the stored column
            ' schema.
            Lineas = ExecuteSQL2DT(strSQL, , True)
            ' With AutoIncrement off, new rows get no generated Contador, so code that adds lines
            ' must set it.
            Lineas.Columns("Contador").AutoIncrement = False
            ' These columns exist only in memory. If the stored table already had one of them,
            ' Columns.Add would throw and the catch below would log it.
            Lineas.Columns.Add("Promocion", GetType(String))
            Lineas.Columns.Add("CodigoPromocion", GetType(String))
            Lineas.Columns.Add("ImportePVP", GetType(Double))

            Lineas.Columns.Add("CBPLU", GetType(String))
        Catch ex As Exception
            ' Errors are only logged. SQL statements already run are not undone, and Lineas may be
            ' left without its extra columns.
            GuardarError("Error Vacia: " & ex.Message, ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Marca las lineas como facturadas y lo registra en la tabla
    ''' </summary>
    Public Shared Sub FacturarLineas()
        ' Facturado is set on the in-memory row before each save, so every line is written with
        ' the flag; a failure stops the loop midway with earlier lines already saved.
        For Each dtrLinea As DataRow In Lineas.Rows
            dtrLinea("Facturado") = 1
            Aplicacion.Venta.GuardaLineaATabla(dtrLinea, False, 0, False, -1)
        Next
    End Sub

    ''' <summary>
    ''' Only observations, printed flag, document type, series and number, tape position, format and
    ''' operation date are written; client and tariff fields are left as they are.
    ''' </summary>
    Shared Sub GuardaCabecera()
        Dim s As String = " UPDATE TPVVentasEnReposo SET "
        If Cabecera.Rows(0).Item("Observaciones") Is DBNull.Value Then
            s &= " Observaciones=null,"
        Else
            s &= " Observaciones=N'" & Replace(Cabecera.Rows(0).Item("Observaciones"), "'", "''") & "',"
        End If
        s &= " DocumentoImpreso=" & IIf(Cabecera.Rows(0).Item("DocumentoImpreso"), 1, 0) & ","
        s &= " TipoDeDocumento='" & Cabecera.Rows(0).Item("TipoDeDocumento") & "',"
        s &= " SerieDocumento='" & Cabecera.Rows(0).Item("SerieDocumento") & "',"
        s &= " NumeroDeDocumento=" & Cabecera.Rows(0).Item("NumeroDeDocumento") & ","
        s &= " PosicionCinta=" & Cabecera.Rows(0).Item("PosicionCinta") & ","
        s &= " FormatoDocumento='" & Cabecera.Rows(0).Item("FormatoDocumento") & "',"
        ' The last field has no trailing comma because the WHERE clause follows straight after.
        s &= " FechaOperacion=CONVERT(Datetime,'" & Cabecera.Rows(0).Item("FechaOperacion") & "',103)"
        s &= " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND SeccionId='" & Cabecera.Rows(0).Item("SeccionId") & "'"
        ExecuteSQL(s, , True)
    End Sub

End Class
