' Saves the configuration form's edits and routes its buttons. Each button click handler passes a
' fixed key code to ProcesaTecla, so every button action is resolved in one place. GuardarEnBase
' walks dttArticulos and then dttFamilias, sending deletions first and then insertions and updates
' through Delete, Insert and Actualizar. Each row is accepted right after it is written, so a
' later save does not send it again. Actualizar writes one row back to TpvArticulosConfiguracion
' over the shared Aplicacion.oConexion, as SQL Server or SQL Server Compact depending on
' Aplicacion.blnSQLCompac.
Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

#Region "GESTORES DE EVENTOS DEL TECLADO"

    ''' <summary>
    ''' Each handler below hands the clicked control and one key code to ProcesaTecla; leaving maps
    ''' to Escape and accepting to F12.
    ''' </summary>
    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub
    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ProcesaTecla(sender, Keys.F12)
    End Sub

    ''' <summary>
    ''' The colour, font-colour and font buttons map to F3, F2 and F4, and the three printer buttons
    ''' after them map to F5, F8 and F9.
    ''' </summary>
    Private Sub btColores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColores.Click
        ProcesaTecla(sender, Keys.F3)
    End Sub
    Private Sub BtFuenteColores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFuenteColores.Click
        ProcesaTecla(sender, Keys.F2)
    End Sub
    Private Sub BtFuentes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFuentes.Click
        ProcesaTecla(sender, Keys.F4)
    End Sub
    Private Sub BtImpresora1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImpresora1.Click
        ProcesaTecla(sender, Keys.F5)
    End Sub
    Private Sub BtImpresora2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImpresora2.Click
        ProcesaTecla(sender, Keys.F8)
    End Sub
    Private Sub BtImpresora3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImpresora3.Click
        ProcesaTecla(sender, Keys.F9)
    End Sub

    ''' <summary>
    ''' Deleting maps to F6 and the articles button to F7.
    ''' </summary>
    Private Sub BtEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEliminar.Click
        ProcesaTecla(sender, Keys.F6)
    End Sub
    Private Sub BtArticulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtArticulos.Click
        ProcesaTecla(sender, Keys.F7)
    End Sub

    ''' <summary>
    ''' Importing maps to F10.
    ''' </summary>
    Private Sub btImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImportar.Click
        ProcesaTecla(sender, Keys.F10)
    End Sub

#End Region

#Region "Métodos del formulario"
    Private Sub GuardarEnBase()
        Dim i As Integer
        Dim dr As DataRow
        With dttArticulos.Rows
            ' The loop runs backwards because accepting a deleted row removes it from Rows, which
            ' would shift the indexes of rows not yet visited.
            For i = .Count - 1 To 0 Step -1
                dr = .Item(i)
                Select Case dr.RowState
                    Case DataRowState.Deleted
                        ' The current values of a deleted row cannot be read, so the deletion is
                        ' undone first to let Delete read the row's columns.
                        dr.RejectChanges()
                        Delete(dr)
                        ' The row is deleted again and accepted, which drops it from the table for
                        ' good now that the database side is done.
                        dr.Delete()
                        dr.AcceptChanges()
                End Select
            Next

            ' This second pass only sees rows that were not deleted; Unchanged rows fall through
            ' the Select untouched.
            For i = .Count - 1 To 0 Step -1
                dr = .Item(i)
                Select Case dr.RowState
                    Case DataRowState.Added
                        ' Articles are inserted with the tag "A", while the family pass below uses
                        ' "F" for the same call.
                        Insert(dr, "A")
                        ' Accepting right after each write marks the row Unchanged; if a write
                        ' throws, the loop stops and the remaining rows keep their pending state
                        ' for another attempt.
                        dr.AcceptChanges()
                    Case DataRowState.Modified
                        Actualizar(dr)
                        dr.AcceptChanges()
                End Select
            Next
        End With
        ' The family table goes through the same two passes as the article table.
        With dttFamilias.Rows
            For i = .Count - 1 To 0 Step -1
                dr = .Item(i)
                Select Case dr.RowState
                    Case DataRowState.Deleted
                        dr.RejectChanges()
                        Delete(dr)
                        dr.Delete()
                        dr.AcceptChanges()
                End Select
            Next

            For i = .Count - 1 To 0 Step -1
                dr = .Item(i)
                Select Case dr.RowState
                    Case DataRowState.Added
                        Insert(dr, "F")
                        dr.AcceptChanges()
                    Case DataRowState.Modified
                        Actualizar(dr)
                        dr.AcceptChanges()
                End Select
            Next
        End With
    End Sub
    Private Sub Actualizar(ByVal dr As DataRow)
        Dim sSql As String
        ' The command is declared as their common base, so one body serves both SqlCommand and
        ' SqlCeCommand. Both parameter collections accept Add(name, SqlDbType[, size]).
        Dim oCommand As Common.DbCommand
        sSql = "UPDATE TpvArticulosConfiguracion SET PosicionBarra = @Posicion, Color = @Color, Fuente=@Fuente, "
        sSql = sSql & "NumeroPeriferico1= @NuP1, NombrePeriferico1= @NP1, TiendaPeriferico1= @TP1, CajaPeriferico1=@CP1,"
        sSql = sSql & "NumeroPeriferico2= @NuP2, NombrePeriferico2= @NP2, TiendaPeriferico2= @TP2, CajaPeriferico2=@CP2,"
        sSql = sSql & "NumeroPeriferico3= @NuP3, NombrePeriferico3= @NP3, TiendaPeriferico3= @TP3, CajaPeriferico3=@CP3,"
        sSql = sSql & "Ocultar= @Ocultar, ColorFuente= @ColorFuente, "
        sSql = sSql & "DocumentoPeriferico1=@DocumentoPeriferico1,DocumentoPeriferico2=@DocumentoPeriferico2,DocumentoPeriferico3=@DocumentoPeriferico3,"
        ' The timestamp is built in the code rather than passed as a parameter; style 103 makes
        ' CONVERT read it as day/month/year, which matches the dd/MM/yyyy format used here, with
        ' HH giving a 24-hour clock.
        sSql = sSql & "FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103)"
        ' Rows are matched on article code plus section; if nothing matches, the UPDATE affects
        ' zero rows and raises no error, and the caller still accepts the row.
        sSql = sSql & " WHERE CodigoDeArticulo= @Articulo AND SeccionId= @Seccion"

        ' DirectCast throws InvalidCastException if the shared connection is not of the type that
        ' blnSQLCompac selects.
        If Not Aplicacion.blnSQLCompac Then
            oCommand = New SqlClient.SqlCommand(sSql, DirectCast(Aplicacion.oConexion, SqlClient.SqlConnection))
        Else
            oCommand = New SqlServerCe.SqlCeCommand(sSql, DirectCast(Aplicacion.oConexion, SqlServerCe.SqlCeConnection))
        End If
        ' Text sizes follow the columns they fill, for example 31 characters for the article code
        ' and 250 for each document field.
        oCommand.Parameters.Add("@Posicion", SqlDbType.Int)
        oCommand.Parameters.Add("@Color", SqlDbType.Int)
        oCommand.Parameters.Add("@Fuente", SqlDbType.NVarChar, 2048)
        oCommand.Parameters.Add("@NuP1", SqlDbType.Int)
        oCommand.Parameters.Add("@NP1", SqlDbType.NVarChar, 2048)
        oCommand.Parameters.Add("@TP1", SqlDbType.Int)
        oCommand.Parameters.Add("@CP1", SqlDbType.Int)
        oCommand.Parameters.Add("@NuP2", SqlDbType.Int)
        oCommand.Parameters.Add("@NP2", SqlDbType.NVarChar, 2048)
        oCommand.Parameters.Add("@TP2", SqlDbType.Int)
        oCommand.Parameters.Add("@CP2", SqlDbType.Int)
        oCommand.Parameters.Add("@NuP3", SqlDbType.Int)
        oCommand.Parameters.Add("@NP3", SqlDbType.NVarChar, 2048)
        oCommand.Parameters.Add("@TP3", SqlDbType.Int)
        oCommand.Parameters.Add("@CP3", SqlDbType.Int)
        oCommand.Parameters.Add("@Ocultar", SqlDbType.Bit)
        oCommand.Parameters.Add("@ColorFuente", SqlDbType.Int)
        oCommand.Parameters.Add("@Articulo", SqlDbType.NVarChar, 31)
        oCommand.Parameters.Add("@Seccion", SqlDbType.NVarChar, 50)
        oCommand.Parameters.Add("@DocumentoPeriferico1", SqlDbType.NVarChar, 250)
        oCommand.Parameters.Add("@DocumentoPeriferico2", SqlDbType.NVarChar, 250)
        oCommand.Parameters.Add("@DocumentoPeriferico3", SqlDbType.NVarChar, 250)


        ' Values are copied straight from the row's current version, so a DBNull in the DataRow is
        ' sent to the database as NULL.
        oCommand.Parameters("@Posicion").Value = dr.Item("PosicionBarra")
        oCommand.Parameters("@Color").Value = dr.Item("Color")
        oCommand.Parameters("@Fuente").Value = dr.Item("Fuente")
        oCommand.Parameters("@NuP1").Value = dr.Item("NumeroPeriferico1")
        oCommand.Parameters("@NP1").Value = dr.Item("NombrePeriferico1")
        oCommand.Parameters("@TP1").Value = dr.Item("TiendaPeriferico1")
        oCommand.Parameters("@CP1").Value = dr.Item("CajaPeriferico1")
        oCommand.Parameters("@NuP2").Value = dr.Item("NumeroPeriferico2")
        oCommand.Parameters("@NP2").Value = dr.Item("NombrePeriferico2")
        oCommand.Parameters("@TP2").Value = dr.Item("TiendaPeriferico2")
        oCommand.Parameters("@CP2").Value = dr.Item("CajaPeriferico2")
        oCommand.Parameters("@NuP3").Value = dr.Item("NumeroPeriferico3")
        oCommand.Parameters("@NP3").Value = dr.Item("NombrePeriferico3")
        oCommand.Parameters("@TP3").Value = dr.Item("TiendaPeriferico3")
        oCommand.Parameters("@CP3").Value = dr.Item("CajaPeriferico3")
        oCommand.Parameters("@Ocultar").Value = dr.Item("Ocultar")
        oCommand.Parameters("@ColorFuente").Value = dr.Item("ColorFuente")
        oCommand.Parameters("@Articulo").Value = dr.Item("CodigoDeArticulo")
        oCommand.Parameters("@Seccion").Value = dr.Item("SeccionId")
        oCommand.Parameters("@DocumentoPeriferico1").Value = dr.Item("DocumentoPeriferico1")
        oCommand.Parameters("@DocumentoPeriferico2").Value = dr.Item("DocumentoPeriferico2")
        oCommand.Parameters("@DocumentoPeriferico3").Value = dr.Item("DocumentoPeriferico3")

        ' The Finally disposes the command even when execution fails; the exception still reaches
        ' GuardarEnBase, which then skips AcceptChanges for this row.
        Try
            oCommand.ExecuteNonQuery()
        Finally
            oCommand.Dispose()
        End Try

    End Sub

#End Region


End Class
