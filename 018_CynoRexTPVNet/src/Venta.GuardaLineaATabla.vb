' Saves one sale line held in a DataRow to the TPVVentasEnReposoLin table, either inserting it as
' a new row or updating the stored row it matches. Both paths depend on the shared Cabecera
' header. An update first has to find its stored row, trying up to three lookups. The SQL text is
' built by string concatenation from the row's columns. After an insert, the new identity value is
' written back into the row's Contador and the row is placed in the in-memory Lineas table.
' Finally, the totals, row-position and display events are raised.
Imports System.Data.SqlClient
Imports System.Threading

Partial Public Class Venta

    Public Function GuardaLineaATabla(ByRef dr As DataRow, ByVal RegistroNuevo As Boolean, Optional ByVal Contador As Integer = 0, Optional ByVal MostrarEnVisor As Boolean = True, Optional ByVal Posicion As Integer = -1) As Integer
        Dim drSel As DataRow = Nothing
        Try
            ' Without a loaded header there is nothing to match against. The method shows a
            ' message, logs the error and leaves before any SQL runs or any event is raised.
            If (Cabecera Is Nothing OrElse Cabecera.Rows.Count = 0) Then
                MsgBox("Se han detectado cambios en la venta actual, por favor, vuelva a seleccionarla si es necesario.")
                GuardarError("Se han detectado cambios en la venta " & dr("Mesa") & ", por favor vuelva a seleccionarla si es necesario.", "")
                Exit Function
            End If
            ' An update needs the stored row first, because the final WHERE clause uses the
            ' Contador found here rather than the Contador in dr.
            If RegistroNuevo = False Then
                'Comprobamos que existe este registro en la BBDD 
                Dim dtRegistro As DataTable = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND Contador=" & dr("Contador") & " AND SeccionId='" & Replace(Helpers.DAL.Rutinas.SeccionActual, "'", "''") & "'", False, True)
                'Si no lo encuentra, probamos de nuevo una sola vez (posible error de acceso a través de la SAN)
                If dtRegistro Is Nothing OrElse dtRegistro.Rows.Count = 0 Then
                    ' After a 250 ms pause the same query by Contador runs exactly once more. A
                    ' second miss falls through to the lookup by article code.
                    System.Threading.Thread.Sleep(250)
                    dtRegistro = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND Contador=" & dr("Contador") & " AND SeccionId='" & Replace(Helpers.DAL.Rutinas.SeccionActual, "'", "''") & "'", False, True)
                End If
                'Si sigue sin encontrar linea, puede que se haya actualizado con un contador nuevo, buscamos por codigo de articulo
                If dtRegistro Is Nothing OrElse dtRegistro.Rows.Count = 0 Then
                    ' This lookup ignores Contador and matches on store, till, table, section and
                    ' article code. It is the only lookup that filters by NumeroDeCaja.
                    Dim StrSQL As String = "NumeroDeTienda={0} AND NumeroDeCaja={1} AND Mesa={2} AND SeccionId='{3}' AND CodigoDeArticulo='{4}'"
                    StrSQL = String.Format(StrSQL, Cabecera.Rows(0).Item("NumeroDeTienda"), Cabecera.Rows(0).Item("NumeroDeCaja"), Cabecera.Rows(0).Item("Mesa"), Replace(Helpers.DAL.Rutinas.SeccionActual, "'", "''"), Replace(dr("CodigoDeArticulo"), "'", "''"))
                    dtRegistro = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE " & StrSQL, False, True)
                End If
                'Si sigue sin encontrar linea, carajo
                If dtRegistro Is Nothing OrElse dtRegistro.Rows.Count = 0 Then
                    ' When no row is found, drSel stays Nothing and no SQL is written. The events
                    ' further down are still raised.
                    GuardarError("La linea de venta " & dr("Contador") & " con el artículo " & dr("CodigoDeArticulo") & " de la mesa " & Cabecera.Rows(0).Item("Mesa") & " y seccion " & Helpers.DAL.Rutinas.SeccionActual & " no se encuentra en el sistema", "")
                Else
                    ' When several stored lines match, the last row returned is the one that gets
                    ' updated.
                    drSel = dtRegistro.Rows(dtRegistro.Rows.Count - 1)
                End If
            End If
            If RegistroNuevo = True OrElse drSel IsNot Nothing Then
                Dim StrSQL As String
                Dim strObs As String = ""
                If dr("Observaciones") IsNot DBNull.Value Then
                    strObs = dr("Observaciones")
                End If
                ' A non-null CBPLU replaces any observations text. For example, CBPLU "X1" gives
                ' "#X1" and the Observaciones value is dropped.
                If dr("CBPLU") IsNot DBNull.Value Then
                    strObs = "#" & dr("CBPLU")
                End If
                If RegistroNuevo = True Then
                    'Insercion
                    StrSQL = "INSERT INTO TPVVentasEnReposoLin (" & _
                    "NumeroDeTienda" & _
                    ",Mesa" & _
                    ",NumeroDeCaja" & _
                    ",SeccionId" & _
                    ",Fecha" & _
                    ",CodigoDeArticulo" & _
                    ",Descripcion" & _
                    ",CantidadFacturada" & _
                    ",PorDescuento" & _
                    ",PrecioVenta" & _
                    ",Importe" & _
                    ",CodigoDeVendedor" & _
                    ",ArticulosTipoImpuesto" & _
                    ",PorImpuestos" & _
                    ",PorRecargoImpuestos" & _
                    ",ImporteBase" & _
                    ",ImporteImpuestos" & _
                    ",ImporteRecargoImpuestos" & _
                    ",ImporteVenta" & _
                    ",Observaciones" & _
                    ",ImpresoCocina" & _
                    ",Facturado" & _
                    ",LineaDeDocumentoOrigen" & _
                    ",InformacionAdicional" & _
                    ") VALUES ("
                    ' The store number comes from intNumeroDeTienda, while Mesa and NumeroDeCaja
                    ' are read from the row itself.
                    StrSQL += intNumeroDeTienda & "," & _
                    dr("Mesa") & "," & _
                    dr("NumeroDeCaja") & ","
                    ' Style 103 makes SQL Server read the Fecha text as day/month/year.
                    StrSQL += "N'" & Replace(dr("SeccionId"), "'", "''") & "'," & _
                    "CONVERT(Datetime,'" & Replace(dr("Fecha"), "'", "''") & "',103),'" & _
                    Replace(dr("CodigoDeArticulo"), "'", "''") & "',"
                    If dr("Descripcion") Is Nothing OrElse dr("Descripcion") Is DBNull.Value Then
                        StrSQL += "'',"
                    Else
                        StrSQL += "N'" & Replace(dr("Descripcion"), "'", "''") & "',"
                    End If
                    ' Each numeric value is turned into text with the local decimal separator
                    ' replaced by a dot, so that SQL accepts it. With a comma separator, 2,5
                    ' becomes 2.5.
                    StrSQL = StrSQL & Replace(dr("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("PorDescuento"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("PrecioVenta"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("Importe"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & dr("CodigoDeVendedor") & ",'" & Replace(dr("ArticulosTipoImpuesto"), "'", "''") & "'," & _
                                Replace(dr("PorImpuestos"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("PorRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("ImporteBase"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                    StrSQL = StrSQL & Replace(dr("ImporteVenta"), sSeparadorDecimales, ".") & ","
                    ' If both Observaciones and CBPLU are null, the insert stores NULL. The update
                    ' below instead leaves the stored value untouched.
                    If dr("Observaciones") IsNot DBNull.Value OrElse dr("CBPLU") IsNot DBNull.Value Then
                        StrSQL = StrSQL & "N'" & Replace(strObs, "'", "''") & "',"
                    Else
                        StrSQL = StrSQL & "null,"
                    End If
                    ' The boolean flags are written as 1 or 0.
                    StrSQL = StrSQL & IIf(dr("ImpresoCocina"), 1, 0) & ","
                    StrSQL = StrSQL & IIf(dr("Facturado"), 1, 0) & ","
                    StrSQL = StrSQL & dr("LineaDeDocumentoOrigen") & ","
                    If dr("InformacionAdicional") Is Nothing OrElse dr("InformacionAdicional") Is DBNull.Value Then
                        StrSQL = StrSQL & "'')"
                    Else
                        StrSQL = StrSQL & "N'" & Replace(dr("InformacionAdicional"), "'", "''") & "')"
                    End If
                    ' On this path the identity is read with scope_identity in the same batch as
                    ' the insert. On the other path the insert runs alone and a separate statement
                    ' reads @@IDENTITY. Either way the result becomes the row's Contador.
                    If blnSQLCompac = False Then
                        StrSQL = StrSQL & " ;SELECT scope_identity();"
                        dr("Contador") = ExecuteSQLScalar(StrSQL, True)
                    Else
                        ExecuteSQL(StrSQL, False, True)
                        StrSQL = "SELECT @@IDENTITY"
                        dr("Contador") = ExecuteSQLScalar(StrSQL, True)
                    End If
                    Dim intLineas As Integer
                    intLineas = Lineas.Rows.Count
                    ' Posicion is the index of the line the new one follows. For example, Posicion
                    ' 2 places the new row at index 3, and -1 appends it to the end.
                    If Posicion > -1 Then
                        Lineas.Rows.InsertAt(dr, Posicion + 1)
                    Else
                        Lineas.Rows.Add(dr)
                    End If
                    ' This marks the freshly stored row as Unchanged, so it is not treated as a
                    ' pending addition.
                    dr.AcceptChanges()
                    Try
                        ' If Lineas grew by more than one row during the add, the last row is
                        ' removed so that the net growth is exactly one. Any failure in that
                        ' removal is ignored.
                        If Lineas.Rows.Count - intLineas > 1 Then
                            Lineas.Rows.RemoveAt(Lineas.Rows.Count - 1)
                        End If
                    Catch ex2 As Exception
                    End Try
                Else
                    If Not drSel Is Nothing Then
                        ' The row is accepted before the UPDATE is sent. Its values are read from
                        ' the current version in either case.
                        dr.AcceptChanges()
                        StrSQL = "UPDATE TPVVentasEnReposoLin SET"
                        StrSQL = StrSQL & " Descripcion=N'" & Replace(dr("Descripcion").ToString(), "'", "''") & "',"
                        StrSQL = StrSQL & " Fecha=CONVERT(Datetime,'" & Replace(dr("Fecha"), "'", "''") & "',103)," & _
                        "CodigoDeVendedor=" & dr("CodigoDeVendedor") & ","
                        StrSQL = StrSQL & " PrecioVenta=" & Replace(dr("PrecioVenta"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & " PorDescuento=" & Replace(dr("PorDescuento"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & " CantidadFacturada=" & Replace(dr("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & " Importe=" & Replace(dr("Importe"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & " ArticulosTipoImpuesto='" & Replace(dr("ArticulosTipoImpuesto"), "'", "''") & "',"
                        StrSQL = StrSQL & " PorImpuestos=" & Replace(dr("PorImpuestos"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & " PorRecargoImpuestos=" & Replace(dr("PorRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & "ImporteBase=" & Replace(dr("ImporteBase"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & "ImporteImpuestos=" & Replace(dr("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & "ImporteRecargoImpuestos=" & Replace(dr("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                        StrSQL = StrSQL & "ImporteVenta=" & Replace(dr("ImporteVenta"), sSeparadorDecimales, ".") & ","
                        If dr("Observaciones") IsNot DBNull.Value OrElse dr("CBPLU") IsNot DBNull.Value Then
                            StrSQL = StrSQL & "Observaciones=N'" & Replace(strObs, "'", "''") & "',"
                        End If
                        StrSQL = StrSQL & "ImpresoCocina=" & IIf(dr("ImpresoCocina"), 1, 0) & ","
                        StrSQL = StrSQL & "Facturado=" & IIf(dr("Facturado"), 1, 0) & ","
                        ' A null InformacionAdicional is stored as an empty string rather than
                        ' NULL.
                        If dr("InformacionAdicional") Is DBNull.Value Then
                            StrSQL = StrSQL & " InformacionAdicional=''"
                        Else
                            StrSQL = StrSQL & " InformacionAdicional=N'" & Replace(dr("InformacionAdicional"), "'", "''") & "'"
                        End If
                        ' The row is matched by drSel's Contador, so a line found through the
                        ' article-code fallback is updated in place. The section here comes from
                        ' the header, whereas the lookups used SeccionActual.
                        StrSQL = StrSQL & " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND Contador=" & drSel("Contador") & " AND SeccionId='" & Replace(Cabecera.Rows(0).Item("SeccionId"), "'", "''") & "'"
                        ExecuteSQL(StrSQL, False, True)
                    End If
                End If
            End If
            ' These events fire on every path that reaches this point, including when the line to
            ' update was not found.
            RaiseEvent CambioEnTotales()
            RaiseEvent CambioPosicionFila(dr("Contador"), MostrarEnVisor)
            ' The row's Contador is recorded as the last modified line. After an insert, this is
            ' the new identity value.
            ContadorUltimaLineaModificada = dr("Contador")
            ' The article is sent to the customer display only for new lines, and only when
            ' MostrarEnVisor is set.
            If RegistroNuevo = True Then
                If MostrarEnVisor = True Then
                    RaiseEvent MuestraArticuloVisor(dr("CodigoDeArticulo"))
                End If
            End If
        Catch ex As Exception
            ' The error is logged, also appended to the log file with the article and table, and
            ' shown to the user.
            GuardarError(ex.Message, ex.StackTrace.ToString)
            CintaDeControl.EscribeAFichero(strDirectorioLog, Now() & "   " & "Error guardando linea en base: " & ex.Message & " Articulo " & dr("CodigoDeArticulo") & " de la mesa " & Cabecera.Rows(0).Item("Mesa") & " no se encuentra en el sistema")
            MsgBox(ex.Message)
        End Try
    End Function

End Class
