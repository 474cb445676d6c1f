' Copies one store's article record from the web service into the local database, creating the
' base article first and pulling its store tariffs when the store row is new locally.
' GrabarArticulosTienda fetches the remote rows and checks the local ArticulosTienda and Articulos
' tables. It then calls GrabarArticulos, GrabarTarifas and AltaModificacionArticulosTienda in that
' order. It reads the shared iOfficeClienteID, WS, VGSQL and dttTienda members, and errors travel
' back as text in sMsg rather than as exceptions.
Imports CynoRex.TPV.Net.Clases
Imports CynoRex.TPV
Imports CynoRex.Helpers

Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' Success means sMsg is empty at the end; sMsg is not reset on entry, so any text passed in
    ''' makes the result False.
    ''' </summary>
    Public Shared Function GrabarArticulosTienda(ByVal iTienda As Integer, ByVal sArticulo As String, ByRef sMsg As String) As Boolean
        Dim sError As String = ""

        GrabarArticulosTienda = True

        Try
            ' Only the first row of the first returned table is used; if the service returns no
            ' data set, the resulting exception lands in the Catch and its message becomes sMsg.
            Dim dttDatosArticulo As DataTable = WS.ObtenerArticulosTienda(iOfficeClienteID, iTienda, sArticulo, sError).Tables(0).Copy()
            If Not dttDatosArticulo Is Nothing AndAlso dttDatosArticulo.Rows.Count > 0 Then
                With dttDatosArticulo
                    Dim dttAT As DataTable
                    ' The store number goes through CLng with the invariant culture so it is
                    ' written as plain digits, and single quotes in the article code are doubled
                    ' so the SQL literal stays closed.
                    dttAT = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosTienda WHERE NumeroDeTienda=" & CLng(.Rows(0)("NumeroDeTienda")).ToString(Globalization.CultureInfo.InvariantCulture) & " AND CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    ' Tariffs are only fetched when the store row is missing locally; the same
                    ' empty-or-Nothing test on dttAT later makes AltaModificacionArticulosTienda
                    ' insert rather than update.
                    If dttAT Is Nothing OrElse dttAT.Rows.Count = 0 Then
                        ' comprobamos que tenemos el articulo en la base de datos
                        Dim dttArticulos As DataTable
                        dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                        If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                            ' no existe el articulo y tenemos que darlo de alta!!!!!!!
                            GrabarArticulos(sArticulo, sError)
                        End If
                        ' comprobamos de nuevo si existe, puede que no se haya podido dar de alta (Nombre u otra campo NULL que no esta controlado)
                        dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                        ' The second lookup catches the case where GrabarArticulos ran but could
                        ' not insert the row; without the article, neither the tariffs nor the
                        ' store link are saved.
                        If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                            sMsg = "   No se ha podido dar de alta ArticulosTienda: " & .Rows(0)("CodigoDeArticulo")
                            Return False
                        Else
                            ' mira si tiene tarifas, si no tiene, no lo damos de alta ahora
                            Dim sFiltro As String = ""
                            ' comprobamos las tarifas que podemos tener con esta tienda

                            If dttTienda.Rows(0)("TarifaTpvNet") IsNot DBNull.Value AndAlso dttTienda.Rows(0)("TarifaTpvNet") <> "" Then sFiltro = "Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNet"), "'", "''") & "'"
                            ' Each non-empty tariff column of the store's first row is OR-joined
                            ' into sFiltro; for example TarifaTpvNet "T1" and TarifaTpvNetRebaja1
                            ' "R1" with the rest empty give "Tarifa='T1' OR Tarifa='R1'".
                            If dttTienda.Rows(0)("TarifaTpvNetRebaja1") IsNot DBNull.Value AndAlso dttTienda.Rows(0)("TarifaTpvNetRebaja1") <> "" Then sFiltro &= IIf(sFiltro <> "", " OR ", "") & "Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNetRebaja1"), "'", "''") & "'"
                            If dttTienda.Rows(0)("TarifaTpvNetRebaja2") IsNot DBNull.Value AndAlso dttTienda.Rows(0)("TarifaTpvNetRebaja2") <> "" Then sFiltro &= IIf(sFiltro <> "", " OR ", "") & "Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNetRebaja2"), "'", "''") & "'"
                            If dttTienda.Rows(0)("TarifaTpvNetRebaja3") IsNot DBNull.Value AndAlso dttTienda.Rows(0)("TarifaTpvNetRebaja3") <> "" Then sFiltro &= IIf(sFiltro <> "", " OR ", "") & "Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNetRebaja3"), "'", "''") & "'"
                            If dttTienda.Rows(0)("PrecioCosteMedio") IsNot DBNull.Value AndAlso dttTienda.Rows(0)("PrecioCosteMedio") <> "" Then sFiltro &= IIf(sFiltro <> "", " OR ", "") & "Tarifa='" & Replace(dttTienda.Rows(0)("PrecioCosteMedio"), "'", "''") & "'"
                            If dttTienda.Rows(0)("PrecioCosteStandard") IsNot DBNull.Value AndAlso dttTienda.Rows(0)("PrecioCosteStandard") <> "" Then sFiltro &= IIf(sFiltro <> "", " OR ", "") & "Tarifa='" & Replace(dttTienda.Rows(0)("PrecioCosteStandard"), "'", "''") & "'"
                            If dttTienda.Rows(0)("PrecioCosteReal") IsNot DBNull.Value AndAlso dttTienda.Rows(0)("PrecioCosteReal") <> "" Then sFiltro &= IIf(sFiltro <> "", " OR ", "") & "Tarifa='" & Replace(dttTienda.Rows(0)("PrecioCosteReal"), "'", "''") & "'"
                            Dim dttTarifas As DataTable = Nothing
                            ' The OR list is wrapped in parentheses so it stays inside the article
                            ' condition; with no tariff columns set nothing is fetched, and the
                            ' store row is still written afterwards.
                            If sFiltro <> "" Then dttTarifas = WS.Obtener(iOfficeClienteID, "SELECT * FROM Tarifas WHERE CodigoDeArticulo='" & Replace(.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND (" & sFiltro & ")").Tables(0).Copy()
                            If Not dttTarifas Is Nothing AndAlso dttTarifas.Rows.Count > 0 Then
                                ' grabamos las tarifas del articulo

                                For i As Integer = 0 To dttTarifas.Rows.Count - 1
                                    Dim sTarifa As String = dttTarifas.Rows(i)("Tarifa")
                                    Dim sCodigoDeArticulo As String = dttTarifas.Rows(i)("CodigoDeArticulo")
                                    ' Whatever this leaves in sMsg is kept, and sError is added to it
                                    ' after the insert/update.
                                    GrabarTarifas(sTarifa, sCodigoDeArticulo, sMsg, 0, "", "")
                                Next
                            End If
                        End If
                    End If
                    ' grabamos/modificamos articuloTienda    
                    AltaModificacionArticulosTienda(dttAT Is Nothing OrElse dttAT.Rows.Count = 0, .Rows(0)("NumeroDeTienda"), .Rows(0)("CodigoDeArticulo"), sError)
                End With
                ' sError is added to what the tariff step left in sMsg.
                sMsg &= sError
            Else
                ' With no remote rows nothing is written, and sMsg only changes if the web service
                ' reported an error.
                If sError <> "" Then sMsg = sError
            End If
        Catch ex As Exception
            ' An exception replaces any earlier text in sMsg with its message, so the function
            ' returns False.
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

End Class
