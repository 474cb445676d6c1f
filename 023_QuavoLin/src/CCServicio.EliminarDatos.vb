' Partial part of a Windows service class that deletes rows matching a caller-supplied WHERE
' clause from a named table through Aplicacion.ExecuteSQL. For several table names it first clears
' dependent tables with the same or a lightly rewritten clause. Success or failure comes back as
' the Boolean result plus the ByRef message.
Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Returns True once the Select Case finishes. Any exception not caught inside a case reaches
    ''' the outer Catch, which fills sMsg, logs the SQL and returns False. sMsg starts empty, though
    ''' GrabarClientes may also write to it.
    ''' </summary>
    Private Shared Function EliminarDatos(ByVal sTabla As String, ByVal sWHERE As String, ByRef sMsg As String) As Boolean
        Dim sSQL As String = ""
        Dim dtDatos As DataTable
        Dim i As Integer

        Try
            sMsg = ""

            ' Turns the null placeholder into SQL null syntax, e.g. "Talla='<NULL>'" becomes
            ' "Talla IS NULL", in both quoted and unquoted forms.
            sWHERE = Replace(sWHERE, "='<NULL>'", " IS NULL")
            sWHERE = Replace(sWHERE, "=<NULL>", " IS NULL")

            Select Case sTabla

                ' The same clause runs against every dependent table and then the main table, so
                ' its columns must exist in all five. The main table is deleted last.
                Case "Articulos"

                    sSQL = "DELETE FROM Stocks WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM MovimientosAlmacen WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM Tarifas WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM ArticulosTienda WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE

                    Aplicacion.ExecuteSQL(sSQL)

                Case "TiposDeTarifa"

                    sSQL = "DELETE FROM Tarifas WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE

                    Aplicacion.ExecuteSQL(sSQL)

                ' Each client matching the clause is passed by code to GrabarClientes before the
                ' type rows are deleted. A Nothing or empty result skips the loop.
                Case "TiposDeCliente"
                    sSQL = "SELECT CodigoDeCliente FROM Clientes WHERE " + sWHERE
                    dtDatos = Aplicacion.ExecuteSQL2DT(sSQL)
                    If Not (dtDatos Is Nothing) Then
                        If dtDatos.Rows.Count > 0 Then
                            For i = 0 To dtDatos.Rows.Count - 1
                                GrabarClientes(dtDatos.Rows(i)("CodigoDeCliente"), sMsg)
                            Next

                        End If
                    End If
                    sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                Case "Tallas"

                    sSQL = "DELETE FROM TallasDesglose WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE

                    Aplicacion.ExecuteSQL(sSQL)

                Case "Colores"

                    sSQL = "DELETE FROM ColoresDesglose WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE

                    Aplicacion.ExecuteSQL(sSQL)


                ' Tries the plain delete first. Only if it throws are the dependents removed, with
                ' CodigoDeArticulo renamed to Modelo (e.g. "CodigoDeArticulo=N'M1'" becomes
                ' "Modelo=N'M1'"), and then the delete is retried. A second failure goes to the
                ' outer Catch.
                Case "ArticulosModelo"
                    Try
                        sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE
                        Aplicacion.ExecuteSQL(sSQL)
                    Catch ex As Exception
                        sSQL = "DELETE FROM MovimientosAlmacen WHERE " + Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        Aplicacion.ExecuteSQL(sSQL)
                        sSQL = "DELETE FROM Stocks WHERE " + Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        Aplicacion.ExecuteSQL(sSQL)
                        sSQL = "DELETE FROM Tarifas WHERE " + Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        Aplicacion.ExecuteSQL(sSQL)
                        sSQL = "DELETE FROM Articulos WHERE " + Replace(sWHERE, "CodigoDeArticulo", "Modelo")
                        Aplicacion.ExecuteSQL(sSQL)
                        sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE
                        Aplicacion.ExecuteSQL(sSQL)
                    End Try

                ' A failed delete here is only logged, and the method still returns True.
                Case "Clientes", "Paises"
                    Try
                        sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE
                        Aplicacion.ExecuteSQL(sSQL)
                    Catch ex As Exception
                        Aplicacion.EscribeLog(Now + "   Error Borrar " + sTabla.ToString + ": " + sSQL + " error: " + ex.Message)
                    End Try

                Case "Proveedores"
                    Try
                        ' The alternative-supplier table keys on Proveedor, so the column name is
                        ' swapped. If this delete throws, the main delete is skipped, the error is
                        ' logged, and the result is still True.
                        sSQL = "DELETE FROM ProveedoresAlternativos WHERE " + Replace(sWHERE, "CodigoDeProveedor", "Proveedor")
                        Aplicacion.ExecuteSQL(sSQL)
                        sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE
                        Aplicacion.ExecuteSQL(sSQL)
                    Catch ex As Exception
                        Aplicacion.EscribeLog(Now + "   Error Borrar " + sTabla.ToString + ": " + sSQL + " error: " + ex.Message)
                    End Try

                ' The escalado rows go first. A failure in either delete is logged without making
                ' the result False.
                Case "Promociones"
                    Try
                        sSQL = "DELETE FROM PromocionesEscalado WHERE " + sWHERE
                        Aplicacion.ExecuteSQL(sSQL)
                        sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE
                        Aplicacion.ExecuteSQL(sSQL)
                    Catch ex As Exception
                        Aplicacion.EscribeLog(Now + "   Error Borrar " + sTabla.ToString + ": " + sSQL + " error: " + ex.Message)
                    End Try

                Case "ArticulosTienda"
                    Dim sWHERE2 As String
                    Dim sCodigoArticulo As String

                    ' Keeps the text from the first "CodigoDeArticulo" onward, e.g. "Tienda=3 AND
                    ' CodigoDeArticulo=N'A1'" gives "CodigoDeArticulo=N'A1'". If the name is
                    ' absent, InStr gives 0, Mid raises an error, and the method returns False.
                    sWHERE2 = Mid(sWHERE, InStr(sWHERE, "CodigoDeArticulo"))

                    ' These three deletes use the article-only clause, so they apply to the
                    ' article as a whole, not just the store named in sWHERE.
                    sSQL = "DELETE FROM Stocks WHERE " + sWHERE2
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM MovimientosAlmacen WHERE " + sWHERE2
                    Aplicacion.ExecuteSQL(sSQL)
                    sSQL = "DELETE FROM Tarifas WHERE " + sWHERE2
                    Aplicacion.ExecuteSQL(sSQL)

                    sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE

                    Aplicacion.ExecuteSQL(sSQL)

                    ' The model code is read before the Articulos row is deleted, because
                    ' afterwards it could no longer be looked up. CASE turns a null Modelo into an
                    ' empty string.
                    sCodigoArticulo = Aplicacion.ExecuteScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE " + sWHERE2)

                    ' A failed article delete is logged but does not stop the model cleanup.
                    Try
                        sSQL = "DELETE FROM Articulos WHERE " + sWHERE2
                        Aplicacion.ExecuteSQL(sSQL)
                    Catch ex As Exception
                        Aplicacion.EscribeLog(Now + "   Error Borrando Articulos en ArticulosTienda: " + sSQL + " error: " + ex.Message)
                    End Try
                    Try
                        ' Runs only when the article had a model. Apostrophes are doubled to keep
                        ' the literal intact. Errors here are discarded without logging.
                        If sCodigoArticulo.Length > 0 Then
                            sSQL = "DELETE FROM ArticulosModelo WHERE CodigoDeArticulo=N'" + Replace(sCodigoArticulo, "'", "''") + "'"
                            Aplicacion.ExecuteSQL(sSQL)
                        End If
                    Catch ex As Exception

                    End Try

                ' Any other table gets one direct delete with the converted clause.
                Case Else

                    sSQL = "DELETE FROM " + sTabla + " WHERE " + sWHERE
                    Aplicacion.ExecuteSQL(sSQL)

            End Select

            EliminarDatos = True
        Catch ex As Exception
            ' The message goes back to the caller, and the log entry records the last SQL that was
            ' built.
            sMsg = ex.Message
            Aplicacion.EscribeLog(Now + "   Error Borrar " + sTabla.ToString + ": " + sSQL + " error: " + ex.Message)
                EliminarDatos = False

        End Try


    End Function

End Class
