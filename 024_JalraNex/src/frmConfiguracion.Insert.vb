' Saves one grid row of article or family configuration into the TpvArticulosConfiguracion table.
' Insert first looks for a record with the same article code, family flag and section. If one
' exists, it passes the row to Actualizar and stops. Otherwise it builds a parameterised INSERT
' and runs it on the shared Aplicacion.oConexion connection.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports CynoRex.Win.Controls
Imports DevExpress.XtraEditors.Repository
Imports CynoRex.Helpers
Imports System.Data
Imports DevExpress.XtraGrid.Views.BandedGrid
Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' sTipo "A" marks an article (EsFamilia 0). Any other value marks a family (EsFamilia 1), and
    ''' the lookup and the insert use the same mapping.
    ''' </summary>
    Private Sub Insert(ByVal dr As DataRow, ByVal sTipo As String)

        ' A row with no article code is skipped silently, so nothing is inserted or updated for
        ' it.
        If dr("CodigoDeArticulo") Is System.DBNull.Value Then
            Exit Sub
        End If

        Dim cm As Common.DbCommand

        ' Single quotes are doubled so the code stays inside the SQL literal; for example, O'Neil
        ' becomes O''Neil.
        Dim sSQL As String = "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(dr("CodigoDeArticulo"), "'", "''") & "' AND EsFamilia=" & IIf(sTipo = "A", 0, 1)
        ' Concatenating with "" turns a DBNull section into an empty string, so the lookup
        ' compares against '' rather than failing on a null.
        sSQL &= " ANd SeccionId='" & Replace(dr("SeccionId") & "", "'", "''") & "'"

        Dim dt As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        ' A Nothing result counts as no match, so the code falls through to the insert.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' Only the row is passed on; Actualizar does not receive sTipo.
            Actualizar(dr)
            Exit Sub
        End If
        sSQL = "INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,Color,Fuente,NumeroPeriferico1, NombrePeriferico1,"
        sSQL += "TiendaPeriferico1, CajaPeriferico1,NumeroPeriferico2, NombrePeriferico2, TiendaPeriferico2, CajaPeriferico2,"
        sSQL += "NumeroPeriferico3, NombrePeriferico3, TiendaPeriferico3, CajaPeriferico3,Ocultar, ColorFuente, SeccionId,DocumentoPeriferico1,DocumentoPeriferico2,"
        sSQL += "DocumentoPeriferico3,FechaUltimaModificacion) "
        sSQL += "VALUES (@Articulo,@EsFamilia,@Descripcion,@Posicion,@Color,@Fuente,@NuP1,@NP1,@TP1,@CP1,@NuP2,@NP2,@TP2,@CP2,@NuP3,@NP3,@TP3,@CP3,"
        ' The timestamp is written day first and read with CONVERT style 103, so day and month
        ' keep their places. It comes from the local clock of this machine.
        sSQL += "@Ocultar,@ColorFuente,@Seccion,@DocumentoPeriferico1,@DocumentoPeriferico2,@DocumentoPeriferico3,CONVERT(Datetime,'" + Now.ToString("dd/MM/yyyy HH:mm:ss") + "',103))"
        ' cm is a DbCommand so the same calls work on both the SQL Server Compact and the
        ' SqlClient command types.
        If Aplicacion.blnSQLCompac Then
            cm = New SqlServerCe.SqlCeCommand(sSQL, Aplicacion.oConexion)
        Else
            cm = New SqlClient.SqlCommand(sSQL, Aplicacion.oConexion)
        End If
        ' Each @ placeholder in sSQL needs exactly one parameter with the same name. Adding a
        ' column means adding the column name, the placeholder, the parameter and its value.
        cm.Parameters.Add("@Posicion", SqlDbType.Int)
        cm.Parameters.Add("@Color", SqlDbType.Int)
        cm.Parameters.Add("@Fuente", SqlDbType.NVarChar, 2048)

        cm.Parameters.Add("@NuP1", SqlDbType.Int)
        cm.Parameters.Add("@NP1", SqlDbType.NVarChar, 2048)
        cm.Parameters.Add("@TP1", SqlDbType.Int)
        cm.Parameters.Add("@CP1", SqlDbType.Int)

        cm.Parameters.Add("@NuP2", SqlDbType.Int)
        cm.Parameters.Add("@NP2", SqlDbType.NVarChar, 2048)
        cm.Parameters.Add("@TP2", SqlDbType.Int)
        cm.Parameters.Add("@CP2", SqlDbType.Int)


        cm.Parameters.Add("@NuP3", SqlDbType.Int)
        cm.Parameters.Add("@NP3", SqlDbType.NVarChar, 2048)
        cm.Parameters.Add("@TP3", SqlDbType.Int)
        cm.Parameters.Add("@CP3", SqlDbType.Int)

        cm.Parameters.Add("@Ocultar", SqlDbType.Bit)
        cm.Parameters.Add("@EsFamilia", SqlDbType.Bit)
        cm.Parameters.Add("@ColorFuente", SqlDbType.Int)
        cm.Parameters.Add("@Articulo", SqlDbType.NVarChar, 31)
        cm.Parameters.Add("@Seccion", SqlDbType.NVarChar, 50)
        cm.Parameters.Add("@Descripcion", SqlDbType.NVarChar, 50)
        cm.Parameters.Add("@DocumentoPeriferico1", SqlDbType.NVarChar, 250)
        cm.Parameters.Add("@DocumentoPeriferico2", SqlDbType.NVarChar, 250)
        cm.Parameters.Add("@DocumentoPeriferico3", SqlDbType.NVarChar, 250)


        ' Values are copied straight from the DataRow, so every column named here must exist in
        ' the row's table. A DBNull cell is sent as NULL.
        cm.Parameters("@Posicion").Value = dr("PosicionBarra")
        cm.Parameters("@Color").Value = dr("Color")
        cm.Parameters("@Fuente").Value = dr("Fuente")

        cm.Parameters("@NuP1").Value = dr("NumeroPeriferico1")
        cm.Parameters("@NP1").Value = dr("NombrePeriferico1")
        cm.Parameters("@TP1").Value = dr("TiendaPeriferico1")
        cm.Parameters("@CP1").Value = dr("CajaPeriferico1")

        cm.Parameters("@NuP2").Value = dr("NumeroPeriferico2")
        cm.Parameters("@NP2").Value = dr("NombrePeriferico2")
        cm.Parameters("@TP2").Value = dr("TiendaPeriferico2")
        cm.Parameters("@CP2").Value = dr("CajaPeriferico2")

        cm.Parameters("@NuP3").Value = dr("NumeroPeriferico3")
        cm.Parameters("@NP3").Value = dr("NombrePeriferico3")
        cm.Parameters("@TP3").Value = dr("TiendaPeriferico3")
        cm.Parameters("@CP3").Value = dr("CajaPeriferico3")

        cm.Parameters("@Ocultar").Value = dr("Ocultar")
        cm.Parameters("@ColorFuente").Value = dr("ColorFuente")
        cm.Parameters("@Articulo").Value = dr("CodigoDeArticulo")
        cm.Parameters("@Seccion").Value = dr("SeccionId")

        cm.Parameters("@DocumentoPeriferico1").Value = dr("DocumentoPeriferico1")
        cm.Parameters("@DocumentoPeriferico2").Value = dr("DocumentoPeriferico2")
        cm.Parameters("@DocumentoPeriferico3").Value = dr("DocumentoPeriferico3")

        cm.Parameters("@Descripcion").Value = dr("Descripcion")

        cm.Parameters("@EsFamilia").Value = IIf(sTipo = "A", False, True)

        ' Nothing here catches database errors, so a failed insert raises its exception to the
        ' caller.
        cm.ExecuteNonQuery()
    End Sub


End Class
