' Deletes rows from a table named by the caller, using a caller-supplied WHERE clause, and first
' deletes matching rows in related tables so the main delete can go through. A Select Case on the
' table name chooses those related tables and their order. Any name not listed gets a single
' delete. Errors outside the local catches make the method log, fill sMsg and return False. The
' Clientes, Paises and Proveedores branches log their own errors and still return True.
Imports CynoRex.TPV.Win.Helpers
Partial Public Class ServicioComunicaciones


#Region "Propiedades y metodos publicos"

#Region "Eliminar cambios"

    ''' <summary>
    ''' sMsg is cleared at entry. On True it stays empty, including when a local catch swallowed a
    ''' failed delete.
    ''' </summary>
    Public Shared Function EliminarDatos(ByVal sTabla As String, ByVal sWHERE As String, ByRef sMsg As String) As Boolean
        Dim sSQL As String = ""
        Dim oDT As DataTable
        Dim i As Integer

        Try
            sMsg = ""

            ' The <NULL> placeholder is rewritten because a comparison with = never matches NULL
            ' in SQL. For example, "Talla='<NULL>'" and "Talla=<NULL>" both become "Talla IS
            ' NULL".
            sWHERE = Replace(sWHERE, "='<NULL>'", " IS NULL")
            sWHERE = Replace(sWHERE, "=<NULL>", " IS NULL")

            Select Case sTabla

                ' Stocks, MovimientosAlmacen and Tarifas are cleared before Articulos with the
                ' same clause. Those tables must therefore have the columns named in sWHERE.
                Case "Articulos"
                    sSQL = "DELETE FROM Stocks WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM MovimientosAlmacen WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM Tarifas WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)

                Case "TiposDeTarifa"
                    sSQL = "DELETE FROM Tarifas WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)

                Case "TiposDeCliente"
                    ' GrabarClientes is called for each client matched by this clause before the
                    ' tipo is deleted.
                    sSQL = "SELECT CodigoDeCliente FROM Clientes WHERE " & sWHERE
                    oDT = VGSQL.ExecuteSQL2DT(sSQL, , True)
                    If Not oDT Is Nothing AndAlso _
                        oDT.Rows.Count > 0 Then
                        For i = 0 To oDT.Rows.Count - 1
                            GrabarClientes(oDT.Rows(i).Item("CodigoDeCliente"), sMsg)
                        Next i
                    End If
                    sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)

                Case "Tallas"
                    sSQL = "DELETE FROM TallasDesglose WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)

                Case "Colores"
                    sSQL = "DELETE FROM ColoresDesglose WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)

                Case "ArticulosModelo"
                    ' The direct delete is tried first. If it throws, dependent rows are deleted
                    ' by turning the clause's CodigoDeArticulo into Modelo, so
                    ' "CodigoDeArticulo='M1'" becomes "Modelo='M1'". The delete is then retried,
                    ' and a second failure reaches the outer catch.
                    Try
                        sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                        VGSQL.ExecuteSQL(sSQL, , True)
                    Catch ex As Exception
                        sSQL = "DELETE FROM MovimientosAlmacen WHERE " & Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        VGSQL.ExecuteSQL(sSQL, , True)
                        sSQL = "DELETE FROM Stocks WHERE " & Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        VGSQL.ExecuteSQL(sSQL, , True)
                        sSQL = "DELETE FROM Tarifas WHERE " & Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        VGSQL.ExecuteSQL(sSQL, , True)
                        sSQL = "DELETE FROM Articulos WHERE " & Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        VGSQL.ExecuteSQL(sSQL, , True)

                        sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                        VGSQL.ExecuteSQL(sSQL, , True)
                    End Try


                Case "Clientes", "Paises"
                    ' A failure here is only logged, the row stays, and the method still returns
                    ' True.
                    Try
                        sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                        VGSQL.ExecuteSQL(sSQL, , True)
                    Catch ex As Exception
                        EscribeLog(Now() & "   Error Borrar " & sTabla.ToString & ": " & sSQL & " error: " & ex.Message)
                        'No hay error. No borro si esta vinculado a una factura
                    End Try


                Case "Proveedores"
                    Try
                        ' ProveedoresAlternativos names the supplier column Proveedor. If its
                        ' delete fails, the Proveedores delete is skipped.
                        sSQL = "DELETE FROM ProveedoresAlternativos WHERE " & Replace(sWHERE, "CodigoDeProveedor", "Proveedor")
                        VGSQL.ExecuteSQL(sSQL, , True)
                        sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                        VGSQL.ExecuteSQL(sSQL, , True)
                    Catch ex As Exception
                        EscribeLog(Now() & "   Error Borrar " & sTabla.ToString & ": " & sSQL & " error: " & ex.Message)
                        'No hay error. No borro si esta vinculado a una factura
                    End Try

                Case "ArticulosTienda"
                    Dim sCodigo As String
                    Dim sModelo As String
                    ' Mid keeps the clause from the first CodigoDeArticulo onward, so "Tienda='01'
                    ' AND CodigoDeArticulo='A1'" becomes "CodigoDeArticulo='A1'". If the name is
                    ' absent, InStr gives 0 and Mid throws.
                    sCodigo = Mid(sWHERE, InStr(sWHERE, "CodigoDeArticulo"))
                    sSQL = "DELETE FROM Stocks WHERE " & sCodigo
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM MovimientosAlmacen WHERE " & sCodigo
                    VGSQL.ExecuteSQL(sSQL, , True)
                    sSQL = "DELETE FROM Tarifas WHERE " & sCodigo
                    VGSQL.ExecuteSQL(sSQL, , True)
                    ' The model is read before the Articulos row is deleted. The CASE maps NULL to
                    ' '' so the length test below works.
                    sModelo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE " & sCodigo, True)
                    sSQL = "DELETE FROM Articulos WHERE " & sCodigo
                    VGSQL.ExecuteSQL(sSQL, , True)
                    If sModelo.Length > 0 Then
                        ' Single quotes are doubled so the model code stays a literal.
                        sSQL = "DELETE FROM ArticulosModelo WHERE CodigoDeArticulo='" & Replace(sModelo, "'", "''") & "'"
                        VGSQL.ExecuteSQL(sSQL, , True)
                    End If

                    ' The table itself is deleted with the full original clause, store condition
                    ' included.
                    sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)

                Case Else
                    ' Tables with no listed dependents get a single delete.
                    sSQL = "DELETE FROM " & sTabla & " WHERE " & sWHERE
                    VGSQL.ExecuteSQL(sSQL, , True)

            End Select

            Return True

        Catch ex As Exception
            ' Deletes that ran before the failure are not undone here. The remaining ones are
            ' skipped.
            sMsg = ex.Message
            EscribeLog(Now() & "   Error Borrar " & sTabla.ToString & ": " & sSQL & " error: " & ex.Message)
            Return False
        End Try
    End Function


#End Region


#End Region

End Class
