''' <summary>
''' A Windows form that fills the column Modelo in each table marked for export over one SQL Server
''' connection, which it opens on load and shares with every query. Traspasar rotates the log, calls
''' Empezar_Migracion, and that calls TraspasarTodosLosDatos once for each table that has rows. Each
''' table is processed in numbered batches of NumReg rows, with its triggers and constraint checks
''' switched off while it runs. Everything runs on the UI thread; Application.DoEvents calls let a
''' click on the Salir/Parar button set bPararProceso, and the loops check that flag between steps.
''' </summary>
Public Class frmTraspaso
    Private strConnectionString As String
    ''' <summary>
    ''' Opened in ConectarBD on load and closed at the end of Empezar_Migracion, on success or on
    ''' exception.
    ''' </summary>
    Private MiConexion As SqlClient.SqlConnection
    ''' <summary>
    ''' Counts tables whose batch loop has finished; TraspasarTodosLosDatos copies it into
    ''' pbTotal.Value.
    ''' </summary>
    Private iContadorPBTotal As Integer
    ''' <summary>
    ''' Set only by btSalir while its caption reads "Parar"; read after each DoEvents so a run stops
    ''' at the next table or batch boundary.
    ''' </summary>
    Private bPararProceso As Boolean

    Private Sub frmTraspaso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ConectarBD()
        Me.Text = "Traspasando datos de " & BaseDatos
    End Sub

    Private Sub btSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalir.Click
        ' The caption works as a mode switch: during a run it reads "Parar", so the click asks for
        ' a stop and leaves the form open instead of closing the application.
        If InStr(btSalir.Text, "Parar") > 0 Then
            btSalir.Text = Replace(btSalir.Text, "Parar", "Salir")
            bPararProceso = True
            Return
        End If
        Me.Dispose()
        Application.Exit()
    End Sub
    Private Sub btTraspasar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTraspasar.Click
        Dim iFactor As Integer
        Me.Cursor = Cursors.WaitCursor
        Try
            bPararProceso = False
            ' NumReg is the batch size. Non-numeric or empty text gives 0, so each table's first
            ' batch covers rows 1 to 0 and its loop ends at once.
            NumReg = Val(txtReg.Text)
            Leer_Path_Aplicacion()
            ' Keeps only the previous run's log, as Traspaso.bak, so this run starts a fresh
            ' Traspaso.log.
            If System.IO.File.Exists(PathAplicacio & "\Logs\Traspaso.log") Then
                System.IO.File.Copy(PathAplicacio & "\Logs\Traspaso.log", PathAplicacio & "\Logs\Traspaso.bak", True)
                System.IO.File.Delete(PathAplicacio & "\Logs\Traspaso.log")
            End If
            btSalir.Text = Replace(btSalir.Text, "Salir", "Parar")

            btTraspasar.Enabled = False
            iFactor = 30
            pbTotal.Minimum = 0
            pbTotal.Maximum = IIf(iFactor > 0, iFactor, 0)
            iContadorPBTotal = 0
            EscribeLog("TRANSFERENCIA INICIADA A " & Format(Now, "dd/MM/yyyy HH:mm:ss") & " minutos. de " & BaseDatos)

            pbTotal.Visible = True
            pbTabla.Visible = True
            Empezar_Migracion()

            btSalir.Text = Replace(btSalir.Text, "Parar", "Salir")

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox("Error iniciando traspaso : " & ex.Message)
        End Try
    End Sub
    Private Function ConectarBD() As Boolean
        Dim bResul As Boolean = False

        strConnectionString = ObtenerConnectionStringConfiguracionEmpresa()
        Try
            MiConexion = New SqlClient.SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()
            bResul = True
        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return bResul

    End Function
    Private Sub Empezar_Migracion()
        Try
            Dim dr As DataRow
            Dim lreg As Long
            Dim TotalReg, lTotalRegModeloArti As Long
            Dim drRows() As DataRow
            Dim strWhere As String
            Dim sTablaAnt As String = ""
            Dim sErrores As String = ""
            Dim bIncompleto As Boolean = False

            Call SeleccionarTablasMigrar()

            lbTabla.Visible = True
            strWhere = "Exportar = true"
            ' Nivel comes first in the sort so tables are processed by level, then by name within
            ' a level.
            drRows = dttTablasMigrar.Select(strWhere, "Nivel,Tabla")

            ' One step per exported table plus one, so the final assignment to Maximum on success
            ' fills the bar.
            pbTotal.Maximum = drRows.Length + 1

            For Each dr In drRows
                sTablaAnt = "SELECT COUNT(*) as Total FROM [" & dr("Tabla") & "]"
                ' ArticulosModelo is filled from Articulos, so the source count decides whether it
                ' is processed.
                If dr("Tabla").ToString = "ArticulosModelo" Then sTablaAnt = "SELECT COUNT(*) as Total FROM [Articulos]"

                TotalReg = EjecutarScalar(MiConexion, sTablaAnt, sErrores)

                If TotalReg > 0 Then
                    lreg = 0
                    lbTabla.Text = dr("Tabla").ToString
                    ' Lets a pending Parar click run before the next table starts.
                    Application.DoEvents()

                    If bPararProceso Then Exit For

                    ' A non-empty ArticulosModelo would receive duplicate inserts, so the whole
                    ' run stops and is reported as incomplete.
                    If lbTabla.Text = "ArticulosModelo" Then
                        sTablaAnt = "SELECT COUNT(*) as Total FROM [ArticulosModelo]"

                        lTotalRegModeloArti = EjecutarScalar(MiConexion, sTablaAnt, sErrores)
                        If lTotalRegModeloArti > 0 Then
                            EscribeLog(Format(Now, "HH:mm:ss") & "  IMPOSIBLE TRASPASAR: " & dr("Tabla"))
                            lbTabla.Text = "IMPOSIBLE TRASPASAR: " & dr("Tabla")
                            Application.DoEvents()
                            bIncompleto = True
                            Exit For
                        End If
                    End If

                    EscribeLog(Format(Now, "HH:mm:ss") & "  TRASPASO: " & dr("Tabla") & "  Registros: " & TotalReg)

                    pbTabla.Minimum = 0
                    ' The +1 keeps Maximum above 0 and leaves room for iCont, which
                    ' TraspasarTodosLosDatos clamps to this value.
                    pbTabla.Maximum = TotalReg + 1
                    pbTotal.Value += 1
                    If TraspasarTodosLosDatos(dr("Tabla"), 1, "CodigoDeArticulo") = False Then
                        ' With ckErrores checked, one failed table ends the run; otherwise the
                        ' loop goes on with the next table.
                        If ckErrores.Checked Then
                            bIncompleto = True
                            Exit For
                        End If
                    End If
                    If bPararProceso Then Exit For
                End If
            Next

            Me.Cursor = Cursors.Default
            EscribeLog("TRANSFERENCIA FINALIZADA A  " & Format(Now, "dd/MM/yyyy HH:mm:ss") & " minutos.")

            ' A stop request is reported first, even if a table also failed.
            If bPararProceso Then
                MsgBox("Tranferencia interrumpida por el usuario", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Traspaso de Datos")
            ElseIf bIncompleto Then
                MsgBox("Tranferencia no completada", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Traspaso de Datos")
            Else
                pbTotal.Value = pbTotal.Maximum
                MsgBox("Tranferencia completada", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Traspaso de Datos")
                ' OK is set only when the run ends without a stop request or an early exit.
                btSalir.DialogResult = DialogResult.OK
            End If

            lbTabla.Visible = False
            MiConexion.Close()
        Catch ex As Exception
            MiConexion.Close()
            Me.Cursor = Cursors.Default
            EscribeLog("Error:" & ex.Message)
            btSalir.Enabled = True
            btTraspasar.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' bHabilitar False turns off triggers and foreign-key/check constraints so batch writes do not
    ''' fire table logic; True restores both. Errors returned through sErr are not examined.
    ''' </summary>
    Private Sub ModificarTriggers(ByVal sTabla As String, ByVal bHabilitar As Boolean)
        Dim sSQL, sErr As String

        sSQL = ""
        sErr = ""

        Try
            If bHabilitar = True Then
                sSQL = "ALTER TABLE [" & sTabla & "] ENABLE TRIGGER ALL"
                Ejecutar(MiConexion, sSQL, sErr)
                sSQL = "ALTER TABLE [" & sTabla & "] CHECK CONSTRAINT ALL"
                Ejecutar(MiConexion, sSQL, sErr)
            Else
                sSQL = "ALTER TABLE [" & sTabla & "] DISABLE TRIGGER ALL "
                Ejecutar(MiConexion, sSQL, sErr)
                sSQL = "ALTER TABLE [" & sTabla & "] NOCHECK CONSTRAINT ALL"
                Ejecutar(MiConexion, sSQL, sErr)
            End If
        Catch ex As Exception
            EscribeLog("Error ModificarTriggers: " & ex.Message & "  SSQL: " & sSQL)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the batch loop ended without an SQL error, including tables that have no
    ''' ordering key and are skipped. It returns False on an SQL error or an exception, and also
    ''' when a stop is requested.
    ''' </summary>
    Private Function TraspasarTodosLosDatos(ByVal sTabla As String, Optional ByVal lRow As Long = 1, Optional ByVal sCampoArticulo As String = "CodigoDeArticulo") As Boolean
        Dim sSQL, sCampos, sErr, sTablaHistorico, sCampoIdentidad As String
        Dim iTotReg, iReg As Integer
        Dim iCont, iTot As Integer
        Dim StDatos As DataTable
        Dim rdoVersions As Long
        Dim bCampoIdentidad, bTriggersDeshabilitados As Boolean

        'Inicializar estándares
        sSQL = ""
        sCampos = ""
        iTotReg = 0   'Número total de reg
        iCont = 0   'Total registros actuales
        sErr = ""

        sTablaHistorico = sTabla
        iReg = 1
        Try
            pbTabla.Value = 0
            Application.DoEvents()

            If bPararProceso Then Exit Try 'usuario cancela

            ' Any positive value lets the loop run at least once; after each batch it holds the
            ' affected row count from Ejecutar.
            rdoVersions = 1 'Para asegurar que entra por primera vez
            sCampoIdentidad = "(select 0)"

            Call ModificarTriggers(sTabla, False)
            bTriggersDeshabilitados = True

            If sTabla = "InventarioFisico" Then
                sCampoArticulo = "Articulo"
            End If

            ' Reads the table's column names and identity flags from the catalog; quotes in the
            ' name are doubled to keep the literal valid.
            sSQL = "SELECT sc.name as Columna,sc.is_Identity as Identidad FROM sys.objects so INNER JOIN sys.columns sc ON so.[object_id]=sc.[object_id] WHERE so.name='" & Replace(sTabla, "'", "''") & "'"
            sCampos = ""
            ' obtiene los campos de la tabla
            StDatos = EjecutarDT(sSQL, MiConexion)
            bCampoIdentidad = False

            For iTot = 0 To StDatos.Rows.Count - 1
                If Not bCampoIdentidad Then
                    bCampoIdentidad = StDatos.Rows(iTot)("Columna").ToString.ToUpper = "LUNICO"
                End If
                ' Identity columns, UPSIZE_TS and LUNICO are left out of the column list used for
                ' the insert; an identity column instead becomes the ordering key.
                If If(StDatos.Rows(iTot)("Columna").ToString.ToUpper = "UPSIZE_TS" OrElse StDatos.Rows(iTot)("Columna").ToString.ToUpper = "LUNICO", 0, 1) <> 0 AndAlso Not StDatos.Rows(iTot)("Identidad") Then
                    sCampos = sCampos & "[" & StDatos.Rows(iTot)("Columna") & "],"
                ElseIf StDatos.Rows(iTot)("Identidad") Then
                    sCampoIdentidad = "[" & StDatos.Rows(iTot)("Columna") & "]"
                End If
            Next iTot

            ' Drops the trailing comma, e.g. "[A],[B]," becomes "[A],[B]".
            sCampos = Mid(sCampos, 1, sCampos.Length - 1)

            ' With no identity column, lUnico orders the rows if present; with neither,
            ' rdoVersions = 0 skips the loop and the table is left unchanged.
            If sCampoIdentidad = "(select 0)" Then
                If bCampoIdentidad Then
                    sCampoIdentidad = "lUnico"
                Else
                    rdoVersions = 0
                End If
            End If

            Do While rdoVersions > 0

                If sTabla = "ArticulosModelo" Then
                    sTablaHistorico = "Articulos"
                    sSQL = "INSERT INTO [" & Servidor & "].[" & BaseDatos & "].[dbo].[" & sTabla & "] (" & sCampos & ")"

                    ' Replacing [Modelo] with [CodigoDeArticulo] in the SELECT list fills Modelo
                    ' with each article's code, while the rest of the columns copy across by name.
                    sSQL &= " SELECT " & Replace(sCampos, "[Modelo]", "[CodigoDeArticulo]") & " FROM "

                    sSQL &= " ( SELECT *, ROW_NUMBER() OVER (ORDER BY " & sCampoIdentidad & ") AS RowNumber "
                    sSQL &= "   FROM [" & Servidor & "].[" & BaseDatos & "].[dbo].[" & sTablaHistorico & "] ) TablaOrigen "

                    ' Window of NumReg rows; with NumReg = 500 the batches are 1–500, 501–1000,
                    ' and so on.
                    sSQL &= "  WHERE RowNumber BETWEEN " & lRow & " AND " & (lRow + NumReg - 1)

                Else
                    ' For other tables, Modelo is set from the article column of the same row
                    ' (Articulo for InventarioFisico), one row-number window at a time, joined
                    ' back on the ordering key.
                    sSQL = "UPDATE [" & Servidor & "].[" & BaseDatos & "].[dbo].[" & sTabla & "] SET "
                    sSQL &= "Modelo = Tabla." & sCampoArticulo
                    sSQL &= "   FROM [" & Servidor & "].[" & BaseDatos & "].[dbo].[" & sTabla & "] Tabla INNER JOIN "
                    sSQL &= " ( SELECT " & sCampoIdentidad & ", ROW_NUMBER() OVER (ORDER BY " & sCampoIdentidad & ") AS RowNumber "
                    sSQL &= "   FROM [" & Servidor & "].[" & BaseDatos & "].[dbo].[" & sTabla & "]) MiTabla"
                    sSQL &= "  ON Tabla." & sCampoIdentidad & "= MiTabla." & sCampoIdentidad

                    sSQL &= "  WHERE RowNumber BETWEEN " & lRow & " AND " & (lRow + NumReg - 1)
                End If

                sErr = ""
                Ejecutar(MiConexion, sSQL, sErr, rdoVersions)
                ' An SQL error is shown and ends this table's loop. The function then goes on to
                ' re-enable triggers and return False.
                If sErr <> "" Then
                    MsgBox(sErr)
                    rdoVersions = 0
                End If
                ' iCont sums affected rows. Clamping it keeps pbTabla.Value within its range when
                ' more rows are affected than the count taken earlier.
                If rdoVersions > 0 Then
                    iCont += rdoVersions
                    If rdoVersions > 0 Then EscribeLog(Format(Now, "HH:mm:ss") & "      insertados de : " & lRow & " a  " & (lRow + NumReg - 1) & " Total: " & iCont)
                    If iCont > pbTabla.Maximum Then iCont = pbTabla.Maximum
                End If
                pbTabla.Value = iCont
                Application.DoEvents()
                ' Triggers are re-enabled before leaving, because Exit Try skips the normal
                ' re-enable below.
                If bPararProceso Then
                    Call ModificarTriggers(sTabla, True)
                    Exit Try 'usuario cancela
                End If
                ' A batch that affects no rows means the window has passed the last row, so the
                ' loop ends. Otherwise the window moves on by NumReg.
                If rdoVersions <= 0 Then
                    rdoVersions = 0
                Else
                    lRow += NumReg
                End If
            Loop
            iContadorPBTotal += 1
            If pbTotal.Maximum > 0 Then
                pbTotal.Value = iContadorPBTotal
            End If

            Call ModificarTriggers(sTabla, True)

            ' sErr holds the last batch's error, so any SQL error makes this False.
            Return sErr = ""

        Catch ex As Exception
            ' Triggers are restored only if they were disabled before the exception.
            If bTriggersDeshabilitados Then
                Call ModificarTriggers(sTabla, True)
            End If
            EscribeLog("Error traspasando tabla " & sTabla & " :" & ex.Message & " sSQL: " & sSQL)

            Return False

        End Try

    End Function
End Class
