' Sends pending audit rows to a central web service one at a time, reloads the local TpvCrm table
' from central, and recomputes which articles carry which promotion. ProcesaAuditoria reads rows
' with EnviadoACentral=0 and flags each one as sent once the service accepts it. ActualizarCRM
' replaces TpvCrm wholesale, but only when central returns rows. ActualizarPromociones first moves
' due Precio2 prices into Precio, then updates the Promociones state flags, clears article offer
' data through a stored procedure, and re-stamps articles and their models. All three write
' through VGSQL and report through EscribeLog, and they catch their own exceptions rather than
' raise them.
Imports System.ServiceProcess
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.IO.Ports
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class ServicioComunicaciones


#Region "Auditoria, CRM y promociones"


    ''' <summary>
    ''' Sends each unsent audit row as its own one-row DataSet and marks it sent only when the
    ''' service reply allows it, so rows that fail stay at EnviadoACentral=0 and are retried on a
    ''' later call.
    ''' </summary>
    Private Shared Sub ProcesaAuditoria()

        Dim i As Integer
        Dim tblAudit As DataTable = Nothing
        Dim sSQL As String = ""
        Dim sCommand As String
        Dim sError As String
        Dim sErrores As String
        Dim nRegistrosProcesados As Integer
        Dim nRegistrosError As Integer

        Try
            Dim dsAuditoria As DataSet


            ' If the pending rows cannot be read, the run is logged and abandoned, because the
            ' loop below needs tblAudit.
            Try
                sSQL = "SELECT * FROM Auditoria WHERE EnviadoACentral=0"
                tblAudit = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            Catch ex As Exception
                EscribeLog(Now() & "   Inicio ProcesaAuditoria " & ex.Message & "sSQL: " & sSQL)
                Exit Sub
            End Try


            If Aplicacion.LogExtendido AndAlso tblAudit.Rows.Count > 0 Then EscribeLog(Now() & "   Enviando " & tblAudit.Rows.Count & " registros de Auditoria")

            nRegistrosProcesados = 0
            nRegistrosError = 0
            sErrores = ""
            For i = 0 To tblAudit.Rows.Count - 1

                ' Each row is re-queried by Posicion so that only that row goes out in the DataSet
                ' sent to central.
                sCommand = "Posicion=" & tblAudit.Rows(i)("Posicion")

                Dim dtAuditoria As New DataTable
                dsAuditoria = New DataSet
                dtAuditoria = VGSQL.ExecuteSQL2DT("SELECT * FROM Auditoria WHERE " & sCommand, False, True)
                dsAuditoria.Tables.Add(dtAuditoria)


                ' The local UTC offset travels with the data as a tick count. For example, UTC+1
                ' gives 36000000000 ticks, since one hour is 3600 s and a tick is 100 ns.
                dsAuditoria.ExtendedProperties.Item("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString

                sError = Aplicacion.WS.TransferirAuditoria(Aplicacion.iOfficeClienteID, dsAuditoria)
                Select Case sError

                    ' A reply of "0" means accepted. The row is then flagged so the next SELECT on
                    ' EnviadoACentral=0 skips it.
                    Case "0"
                        sSQL = "UPDATE Auditoria SET EnviadoACentral=1 WHERE Posicion=" & tblAudit.Rows(i)("Posicion")
                        VGSQL.ExecuteSQL(sSQL, False, True)
                        nRegistrosProcesados = nRegistrosProcesados + 1

                    ' A credentials failure ends the whole run at once. This row and every later
                    ' one keep EnviadoACentral=0 and are sent again next time.
                    Case "-2"
                        EscribeLog(TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub

                    Case Else

                        ' A reply mentioning IX_lUnico is handled like success and the row is
                        ' marked sent. A failure while marking it is ignored, so the row is simply
                        ' offered again later.
                        If InStr(sError, "IX_lUnico") > 0 Then
                            Try
                                sSQL = "UPDATE Auditoria SET EnviadoACentral=1 WHERE Posicion=" & tblAudit.Rows(i)("Posicion")
                                VGSQL.ExecuteSQL(sSQL, False, True)
                                nRegistrosProcesados = nRegistrosProcesados + 1
                            Catch ex As Exception

                            End Try
                        Else

                            ' Builds a comma list of the failed Posicion values, such as "12,15",
                            ' for the summary line logged after the loop.
                            sErrores = sErrores & IIf(sErrores.Length > 0, "," & tblAudit.Rows(i)("Posicion").ToString, tblAudit.Rows(i)("Posicion").ToString)
                            nRegistrosError = nRegistrosError + 1
                            EscribeLog(Now() & "   Error grabando Auditoria " & sError)
                        End If

                End Select

            Next

            If nRegistrosError > 0 Then EscribeLog(TimeOfDay.ToString & "  Registros procesados incorrectamente en auditoria: " & nRegistrosError & " (" & sErrores & ")")

        Catch ex As Exception
            ' sCommand still holds the Posicion of the row being handled when the exception
            ' happened.
            EscribeLog("Error Procesando auditoria: " & sCommand & " -- " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the local TpvCrm table from the central copy fetched through the web service.
    ''' Nothing is deleted unless central returned at least one row, so an empty answer leaves the
    ''' local data untouched.
    ''' </summary>
    Public Shared Sub ActualizarCRM()
        Dim tblCrm As DataTable
        Dim sError As String = ""
        Dim i As Integer

        Try
            tblCrm = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM TpvCrm").Tables(0).Copy
            If Not tblCrm Is Nothing Then
                If tblCrm.Rows.Count > 0 Then
                    ' The local table is emptied before the loop, so each AltaModificacionTpvCrm
                    ' call below works on a table holding only central rows.
                    VGSQL.ExecuteSQL("DELETE FROM TpvCrm", False, True)
                    With tblCrm
                        For i = 0 To tblCrm.Rows.Count - 1
                            AltaModificacionTpvCrm(True, .Rows(i)("Pregunta"), .Rows(i)("Respuesta"), .Rows(i)("TipoRespuesta"), .Rows(i)("Desactivado"), sError)
                            ' A failure on one question/answer pair is logged, and the loop goes
                            ' on with the remaining rows.
                            If sError <> "" Then EscribeLog(Now() & "   Error ActualizarCRM (" & .Rows(i)("Pregunta") & " / " & .Rows(i)("Respuesta") & ") -> " & sError)
                        Next
                    End With
                End If
            End If

        Catch ex As Exception
            EscribeLog(Now() & "   Error ActualizarCRM " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs in a fixed order. Due prices are moved first, then promotion flags are set. Article
    ''' offer fields are cleared and then stamped from the active promotions, and finally the model
    ''' articles copy those stamps.
    ''' </summary>
    Public Shared Sub ActualizarPromociones()

        Dim nRegistros As Long
        Dim nRowsAffected As Long
        Dim nRowsFinalizadas As Long

        Dim i As Integer
        Dim bOK As Boolean = True
        Dim sSQL As String = ""
        Dim tblPromociones As DataTable
        Dim sTipoPromo As String
        Dim sCodigoPromo As String
        Dim sCampo As String
        Dim sCampoJerarquia As String
        Dim tblArticulosEnPromo As DataTable
        Dim j As Integer
        Dim tblWork As DataTable
        Try

            If Aplicacion.blnSQLCompac = False Then
                'Pasar Precio2 a Precio donde corresponda en tabla Tarifas
                nRegistros = 1
                ' Works in batches of 1000. Each batch sets Precio2 to NULL, so those rows stop
                ' matching the WHERE clause. The loop relies on ExecuteSQL writing the affected
                ' row count into nRegistros, and it ends when a batch touches no rows.
                Do While nRegistros > 0
                    sSQL = "UPDATE Tarifas  SET Precio = t1.Precio2, Precio2 = NULL, FechaActivacionPrecio2 = NULL "
                    sSQL = sSQL & " FROM (SELECT TOP 1000 * FROM Tarifas"
                    ' A Precio2 that is NULL or 0 is never applied. A NULL activation date is read
                    ' as 1900-01-01, so such a price is always due.
                    sSQL = sSQL & " WHERE (CASE WHEN Precio2 IS NULL THEN 0 ELSE Precio2 END <> 0) AND (CASE WHEN FechaActivacionPrecio2 IS NULL THEN '19000101' ELSE FechaActivacionPrecio2  END <= GETDATE())) as t1"
                    sSQL = sSQL & " WHERE Tarifas.Posicion=t1.Posicion"
                    VGSQL.ExecuteSQL(sSQL, nRegistros)
                Loop
            Else
                'Hay que actualizar uno a uno.
                Try
                    ' The scratch table may not exist, so a failed DROP is ignored before it is
                    ' created again.
                    sSQL = "DROP TABLE tmpTarifas"
                    VGSQL.ExecuteSQL(sSQL, False, True)
                Catch ex As Exception
                End Try
                sSQL = "CREATE Table tmpTarifas (Posicion int, Precio2 float)"
                VGSQL.ExecuteSQL(sSQL, False, True)
                sSQL = "INSERT INTO tmpTarifas (Posicion,Precio2) "
                sSQL = sSQL & " SELECT Posicion,Precio2 FROM Tarifas WHERE (CASE WHEN Precio2 IS NULL THEN 0 ELSE Precio2 END <> 0) AND "
                sSQL = sSQL & " (CASE WHEN FechaActivacionPrecio2 IS NULL THEN '19000101' ELSE FechaActivacionPrecio2  END <= GETDATE())"
                VGSQL.ExecuteSQL(sSQL, False, True)
                tblWork = VGSQL.ExecuteSQL2DT("SELECT * FROM tmpTarifas", False, True)
                For i = 0 To tblWork.Rows.Count - 1
                    ' The comma is replaced by a dot so the number is valid in SQL whatever the
                    ' local decimal separator is. For example, a value written as 12,5 becomes
                    ' 12.5.
                    sSQL = "UPDATE Tarifas SET Precio2 = NULL, FechaActivacionPrecio2 = NULL, Precio = " & Replace(tblWork.Rows(i)("Precio2"), ",", ".") & " WHERE Posicion=" & tblWork.Rows(i)("Posicion")
                    VGSQL.ExecuteSQL(sSQL, False, True)
                Next
                sSQL = "DROP TABLE tmpTarifas"
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If


            'Actualizar el estado de las promociones vigentes y futuras en la tabla Promociones
            sSQL = "UPDATE Promociones SET Activa = 1 WHERE Finalizada = 0 " & _
                " AND (Activa = 0 OR Modificada = 1) " & _
                " AND (FechaInicio IS Null OR FechaInicio <= CONVERT(DATETIME, CONVERT(NVARCHAR(10), GETDATE(), 112)))" & _
                " AND (FechaFin IS Null OR FechaFin >= CONVERT(DATETIME, CONVERT(NVARCHAR(10), GETDATE(), 112))) "
            ' Converting GETDATE() with style 112 and back gives today at midnight, so these
            ' checks compare dates only. A promotion whose FechaFin is today still counts as
            ' active, and one that ended yesterday does not.
            VGSQL.ExecuteSQL(sSQL, nRowsAffected)

            sSQL = "UPDATE Promociones SET Activa = 0 " & _
            "WHERE(Activa = 1 And FechaInicio > Convert(DateTime, Convert(NVARCHAR(10), GETDATE(), 112)))"
            VGSQL.ExecuteSQL(sSQL, nRowsFinalizadas)

            sSQL = "UPDATE Promociones SET Finalizada = 1 " & _
    "WHERE(FechaFin < Convert(DateTime, Convert(NVARCHAR(10), GETDATE(), 112)))"
            ' nRowsFinalizadas is overwritten here, so the check below uses the count of rows from
            ' this Finalizada update.
            VGSQL.ExecuteSQL(sSQL, nRowsFinalizadas)

            If nRowsFinalizadas > 0 Then
                'Eliminar de la tabla PromocionesEscalado las filas de las promo finalizadas
                'cuya bandera EliminarAlFinalizar = 1
                sSQL = "DELETE FROM PromocionesEscalado WHERE (CodigoPromocion IN " & _
                    " (SELECT CodigoPromocion FROM Promociones WHERE Finalizada = 1 AND EliminarAlFinalizar = 1))"
                ' PromocionesEscalado rows are removed before their Promociones rows, because this
                ' subquery finds them through Promociones.
                VGSQL.ExecuteSQL(sSQL, False, True)


                'Eliminar de la tabla Promociones las filas de las promo finalizadas
                'cuya bandera EliminarAlFinalizar = 1
                sSQL = "DELETE FROM Promociones WHERE Finalizada = 1 AND EliminarAlFinalizar = 1"
                VGSQL.ExecuteSQL(sSQL, False, True)

            End If


            'Limpiar los campos de oferta en la tabla Articulos
            bOK = VGSQL.EjecutarProcesoAlmacenado("Vge_EliminarDatosPromocionesEnArticulos", "", "", False, 600, False)

            ' The articles are re-stamped only if the stored procedure reported success. Otherwise
            ' the loop is skipped, but the daily flag below is still cleared.
            If bOK Then
                'Acer activas las promociones vigentes
                sSQL = "SELECT TiposDePromocion.Orden, TiposDePromocion.TipoPromocion, CodigoPromocion " & _
                    " FROM Promociones INNER JOIN " & _
                    " TiposDePromocion ON Promociones.TipoPromocion = TiposDePromocion.TipoPromocion " & _
                    " WHERE Promociones.Activa = 1 AND Promociones.Finalizada = 0 AND Promociones.EsDeCompras = 0 " & _
                    " ORDER BY TiposDePromocion.Orden DESC, Promociones.FechaInicio"
                ' Rows come sorted by Orden descending, then by FechaInicio. A non-TD update
                ' overwrites any code already on a matching article, so when promotions overlap,
                ' the one processed last stays on the article.
                tblPromociones = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                If Not tblPromociones Is Nothing AndAlso tblPromociones.Rows.Count > 0 Then

                    'Para cada promo activa, hacer un update en Articulos basado en la jerarquia que se utilice
                    For i = 0 To tblPromociones.Rows.Count - 1
                        ' The type is upper-cased so that it matches the Case labels below.
                        sTipoPromo = tblPromociones.Rows(i)("TipoPromocion").ToString.ToUpper
                        ' Single quotes are doubled because the code is placed inside SQL string
                        ' literals.
                        sCodigoPromo = Replace(tblPromociones.Rows(i)("CodigoPromocion").ToString.ToUpper, "'", "''")
                        sCampo = "" : sCampoJerarquia = ""
                        Select Case sTipoPromo

                            Case "AD", "AP", "ADB", "AXB", "CR", "CD", "CP", "CPX", "CDX", "CRX", _
                                "RBX", "ABPX", "RBXN", "CPN", "CPNX"
                                'Promociones por articulo
                                sCampo = "CodigoDeArticulo"

                            Case "FD"
                                'Promociones por familia
                                sCampo = "Familia"

                            Case "SFD"
                                'Promociones por subfamilia
                                sCampo = "Subfamilia"
                                'Verificar si tiene activado Familia-Subfamilia (entonces Actualizar por la familia tambien)
                                If CBool(VGSQL.ExecuteSQLScalar("SELECT ActivarJerarquiaFamiliaSubfamilia FROM Empresa", True)) Then
                                    sCampoJerarquia = "Familia"
                                End If

                            Case "FAD"
                                'Promociones por fabricante
                                sCampo = "Fabricante"

                            Case "MAD"
                                'Promociones por marca
                                sCampo = "Marca"
                                'Verificar si tiene activado Fabricante-Marca (entonces Actualizar por el fabricante tambien)
                                If CBool(VGSQL.ExecuteSQLScalar("SELECT ActivarJerarquiaFabricanteMarca FROM Empresa", True)) Then
                                    sCampoJerarquia = "Fabricante"
                                End If

                            Case "TED"
                                'Promociones por temporada
                                sCampo = "Temporada"

                            Case "TD"
                                'Promociones por todos los articulos
                                sCampo = "TD"

                            ' These types leave sCampo empty, so no Articulos update is done for
                            ' them.
                            Case "ID", "IP", "APU"

                        End Select


                        If sCampo <> "" Then
                            If sCampo = "TD" Then
                                sSQL = "UPDATE Articulos  SET EnOferta = 1, CodigoPromocion = '" & sCodigoPromo & "', TipoPromocion = '" & sTipoPromo & "'"
                                ' The all-articles promotion only fills articles that have no
                                ' promotion code yet, so promotions already stamped are kept.
                                sSQL = sSQL & " WHERE CASE WHEN CodigoPromocion IS NULL THEN '' ELSE CodigoPromocion END  = ''"
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            Else
                                If Aplicacion.blnSQLCompac = False Then
                                    sSQL = "UPDATE Articulos  SET EnOferta = 1, CodigoPromocion = '" & sCodigoPromo & "', TipoPromocion = '" & sTipoPromo & "'"
                                    ' sCampo names the column used to join Articulos to
                                    ' PromocionesEscalado, which limits the update to articles
                                    ' listed for this promotion code.
                                    sSQL = sSQL & " FROM Articulos INNER JOIN PromocionesEscalado ON Articulos." & sCampo & " = PromocionesEscalado." & sCampo
                                    If sCampoJerarquia <> "" Then sSQL = sSQL & " AND Articulos." & sCampoJerarquia & " = PromocionesEscalado." & sCampoJerarquia
                                    sSQL = sSQL & " WHERE PromocionesEscalado.CodigoPromocion = '" & sCodigoPromo & "' "
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                Else
                                    ' The same selection is first copied into tmpPromo, and then
                                    ' each article is updated on its own, for the blnSQLCompac
                                    ' case.
                                    Try
                                        sSQL = "DROP TABLE tmpPromo"
                                        VGSQL.ExecuteSQL(sSQL, False, True)
                                    Catch ex As Exception
                                    End Try
                                    sSQL = "CREATE Table tmpPromo (CodigoDeArticulo nvarchar(31))"
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                    sSQL = "INSERT INTO tmpPromo (CodigoDeArticulo) "
                                    sSQL = sSQL & "SELECT Articulos.CodigoDeArticulo "
                                    sSQL = sSQL & " FROM Articulos INNER JOIN PromocionesEscalado ON Articulos." & sCampo & " = PromocionesEscalado." & sCampo
                                    If sCampoJerarquia <> "" Then sSQL = sSQL & " AND Articulos." & sCampoJerarquia & " = PromocionesEscalado." & sCampoJerarquia
                                    sSQL = sSQL & " WHERE PromocionesEscalado.CodigoPromocion = '" & sCodigoPromo & "' "
                                    VGSQL.ExecuteSQL(sSQL, False, True)

                                    tblArticulosEnPromo = VGSQL.ExecuteSQL2DT("SELECT * FROM tmpPromo", False, True)
                                    For j = 0 To tblArticulosEnPromo.Rows.Count - 1
                                        sSQL = "UPDATE Articulos SET EnOferta = 1, CodigoPromocion = '" & sCodigoPromo & "', TipoPromocion = '" & sTipoPromo & "'"
                                        ' The N prefix makes the article code a Unicode literal,
                                        ' which matches the nvarchar(31) scratch column.
                                        sSQL = sSQL & " WHERE CodigoDeArticulo=N'" & Replace(tblArticulosEnPromo.Rows(j)("CodigoDeArticulo"), "'", "''") & "'"
                                        VGSQL.ExecuteSQL(sSQL, False, True)
                                    Next
                                    sSQL = "DROP TABLE tmpPromo"
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                End If
                            End If
                        End If
                    Next

                    ' Model articles take the promotion of any of their articles that are on
                    ' offer. When several articles share a model, the row the UPDATE ends up using
                    ' is not fixed.
                    If Aplicacion.blnSQLCompac = False Then
                        'Para cada articulo del modelo
                        sSQL = "UPDATE ArticulosModelo SET ArticulosModelo.EnOferta = Articulos.EnOferta, ArticulosModelo.CodigoPromocion = Articulos.CodigoPromocion, " & _
                            " ArticulosModelo.TipoPromocion = Articulos.TipoPromocion FROM ArticulosModelo, Articulos " & _
                            " WHERE ArticulosModelo.CodigoDeArticulo = Articulos.Modelo And Articulos.EnOferta = 1"
                        VGSQL.ExecuteSQL(sSQL, False, True)
                    Else
                        ' The loop writes each offered article's code and type onto its model, one
                        ' row at a time.
                        Dim tblModelo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE EnOferta = 1 AND Modelo IS NOT NULL", False, True)
                        For i = 0 To tblModelo.Rows.Count - 1
                            sSQL = "UPDATE ArticulosModelo SET EnOferta = 1, CodigoPromocion ='" & Replace(tblModelo.Rows(i)("CodigoPromocion").ToString, "'", "''") & "', "
                            sSQL = sSQL & " TipoPromocion ='" & tblModelo.Rows(i)("TipoPromocion") & "' WHERE CodigoDeArticulo=N'" & Replace(tblModelo.Rows(i)("Modelo"), "'", "''") & "'"
                            VGSQL.ExecuteSQL(sSQL, False, True)
                        Next
                    End If
                End If
            End If

            If bOK AndAlso Aplicacion.LogExtendido Then
                EscribeLog(Now() & "   Actualizadas promociones")
            End If

            ' The flag is cleared only when no exception reached the Catch. After a failure it
            ' stays set.
            bActualizarPromocionesDiarias = False


        Catch ex As Exception
            ' The failing statement is included in the log line, but only when extended logging is
            ' on.
            If Aplicacion.LogExtendido Then EscribeLog(Now() & "   Error Actualizar promociones: " & ex.Message & " sSQL=" & sSQL)
        End Try


    End Sub


#End Region


End Class
