' Runs the main button's action: it recreates the log file, opens a SQL Server or SQL Server
' Compact connection from the form fields, and then acts on the selected tab. Import and export
' build a SELECT from the chosen table, key, image and range fields, fill the shared oDtt and pass
' it to LeerDirectorio or LeerDirectorioExportar. The articles tab looks up the typed article
' codes and stores the chosen picture in each checked image column. The connection in oCnn and the
' writer in slog are opened here before any branch runs and are shared with those routines, which
' write to the log while oDtt is processed.
Imports System.IO
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Partial Public Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Cargar datos"
    Private Sub btnCargarDatos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCargarDatos.Click

        ' Clears the result of the previous run, so only this run's green or red message is shown.
        lbProceso.Text = ""
        ' The log lives in the folder typed in txtDirectorio and is recreated on every run.
        If File.Exists(txtDirectorio.Text & "\Imagenes.log") Then
            Try
                File.Delete(txtDirectorio.Text & "\Imagenes.log")
            Catch ex As Exception
                ' A failed delete is retried after closing the writer from an earlier run, which
                ' may still hold the file open. If the retry also fails, the exception leaves this
                ' handler.
                If Not slog Is Nothing Then
                    slog.Close()
                End If
                File.Delete(txtDirectorio.Text & "\Imagenes.log")
            End Try
        End If

        ' CreateText starts an empty file. The writer stays in slog, and LeerDirectorioExportar
        ' writes to it and closes it when the export succeeds.
        slog = File.CreateText(txtDirectorio.Text & "\Imagenes.log")

        'Conectar servidor
        Try
            ' Only this exact server text selects SQL Server Compact. Data Source is then the
            ' database file from cbBases, and no user is used.
            If cbServidor.Text = "SQL Server Compact" Then
                strConnection = "Data Source=" & cbBases.Text & "; " & _
                "Max Database Size =4091; " & _
                "Max Buffer Size = 1024;" & _
                "Password =" & txtPassword.Text
                oCnn = New SqlServerCe.SqlCeConnection
            Else
                ' Example, with server "SRV", base "Gestion", user "sa" and password "x", this
                ' gives "Data Source=SRV;Initial Catalog=Gestion;User ID=sa;Password=x;Application
                ' Name=CargadorImagenes;".
                strConnection = "Data Source={0};" & _
                            "Initial Catalog={1};" & _
                            "User ID={2};" & _
                            "Password={3};" & _
                            "Application Name=CargadorImagenes;"

                strConnection = String.Format(strConnection, _
                    cbServidor.Text, _
                    cbBases.Text, _
                    txtUsuario.Text, _
                    txtPassword.Text)
                oCnn = New SqlClient.SqlConnection
            End If
            ' oCnn is declared as Object, so ConnectionString and Open are late bound and work for
            ' both connection types.
            oCnn.ConnectionString = strConnection
            oCnn.Open()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al abrir conexión", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            oCnn.Close()
            Return
        End Try

        ' The selected tab picks the job: import, export, or updating the pictures of given
        ' articles.
        Select Case Tab.SelectedTabPage.Name
            Case TbImportar.Name
                'Generar select
                If XtraMessageBox.Show("Se va a iniciar la importación de imágenes," & _
                    " esto puede llevar algunos minutos ¿desea continuar?", "Aviso", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    oCnn.Close()
                    slog.Close()
                    Exit Sub
                End If
                ' Lets the form repaint after the dialog closes, before the long work starts.
                Application.DoEvents()
                ' The exit button becomes a stop button while the job runs. LeerDirectorioExportar
                ' later restores "Salir" and image 2.
                BtSalir.Text = "Detener"
                BtSalir.ImageButton = ImageList1.Images(1)

                Try
                    ' With the path combo disabled, only the first row by key is loaded. The
                    ' Compact branch uses the parenthesized TOP form, and the other uses the plain
                    ' form.
                    If Not cbRuta.Enabled Then
                        If cbServidor.Text = "SQL Server Compact" Then
                            strSQL = "SELECT TOP (1) {0},{1} FROM {2} ORDER BY {0}"
                        Else
                            strSQL = "SELECT TOP 1 {0},{1} FROM {2} ORDER BY {0}"
                        End If

                        ' Example, key "Codigo", image "Imagen", table "Articulos" gives "SELECT
                        ' TOP 1 Codigo,Imagen FROM Articulos ORDER BY Codigo".
                        strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, _
                                               cbTablas.Text)
                    Else
                        ' EsCodigoNumerico decides whether the range bounds are inserted bare or
                        ' inside quotes.
                        If EsCodigoNumerico() Then

                            ' An empty bound drops its condition, so four forms result: both
                            ' bounds, lower only, upper only, or none. Rows whose path column is
                            ' NULL are always left out.
                            If cbDesde.Text.Length > 0 And cbHasta.Text.Length > 0 Then
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE NOT {2} IS NULL AND {0}>= {4} AND {0}<={5}"
                                ' Example, key "Codigo", image "Imagen", path "Ruta", table
                                ' "Articulos", range 100 to 200 gives "SELECT Codigo,Imagen,Ruta
                                ' FROM Articulos WHERE NOT Ruta IS NULL AND Codigo>= 100 AND
                                ' Codigo<=200".
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbRuta.Text, _
                                               cbTablas.Text, cbDesde.Text, cbHasta.Text)
                            ElseIf cbDesde.Text.Length > 0 Then
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE NOT {2} IS NULL AND {0}>= {4}"
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, _
                                                       cbRuta.Text, cbTablas.Text, cbDesde.Text)
                            ElseIf cbHasta.Text.Length > 0 Then
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE  NOT {2} IS NULL AND {0}<={4}"
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, _
                                                       cbRuta.Text, cbTablas.Text, cbHasta.Text)
                            Else
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE NOT {2} IS NULL"
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, _
                                                       cbRuta.Text, cbTablas.Text)
                            End If

                        Else
                            ' Text keys are quoted, and each single quote in a bound is doubled so
                            ' the value stays inside its literal. Example, O'B becomes 'O''B'.
                            If cbDesde.Text.Length > 0 And cbHasta.Text.Length > 0 Then
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE  NOT {2} IS NULL AND {0}>= '{4}' AND {0}<='{5}'"
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbRuta.Text, _
                                               cbTablas.Text, Replace(cbDesde.Text, "'", "''"), Replace(cbHasta.Text, "'", "''"))
                            ElseIf cbDesde.Text.Length > 0 Then
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE  NOT {2} IS NULL AND {0}>= '{4}'"
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, _
                                                       cbRuta.Text, cbTablas.Text, Replace(cbDesde.Text, "'", "''"))

                            ElseIf cbHasta.Text.Length > 0 Then
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE  NOT {2} IS NULL AND {0}<='{4}'"
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, _
                                                       cbRuta.Text, cbTablas.Text, Replace(cbHasta.Text, "'", "''"))
                            Else
                                strSQL = "SELECT {0},{1},{2} FROM {3} WHERE NOT {2} IS NULL"
                                strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, _
                                                       cbRuta.Text, cbTablas.Text)
                            End If
                        End If
                    End If

                    ' The inner handler reports failures while filling the table, and the outer
                    ' one reports failures while building the SELECT. Both close the connection
                    ' and leave.
                    Try

                        ' A new table replaces the rows of any earlier run, because LeerDirectorio
                        ' reads the form's oDtt.
                        oDtt = New DataTable

                        If cbServidor.Text = "SQL Server Compact" Then
                            oSQLDa = New SqlServerCe.SqlCeDataAdapter(strSQL, DirectCast(oCnn, SqlServerCe.SqlCeConnection))
                        Else
                            Dim oSQLCms As New SqlClient.SqlCommand
                            oSQLCms.Connection = DirectCast(oCnn, SqlClient.SqlConnection)
                            ' SqlClient commands get 120 seconds, because the image column can
                            ' make the read long. The Compact adapter keeps its default.
                            oSQLCms.CommandTimeout = 120
                            oSQLCms.CommandText = strSQL

                            oSQLDa = New SqlClient.SqlDataAdapter(oSQLCms)
                        End If


                        oSQLDa.Fill(oDtt)
                        oSQLDa.Dispose()

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error al cargar los datos", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        oCnn.Close()
                        Return
                    End Try
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error al ejecutar la select", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    oCnn.Close()
                    Return
                End Try
                ' The button stays disabled while the rows are processed, so a second run cannot
                ' start on the same shared table and log.
                btnCargarDatos.Enabled = False

                LeerDirectorio()
                oCnn.Close()

            ' The export SELECT returns only the key column. The image column is used only to skip
            ' rows with no picture, and each picture is read later, one key at a time.
            Case TbExportar.Name
                If XtraMessageBox.Show("Se va a iniciar la exportación de imágenes," & _
                    " esto puede llevar algunos minutos ¿desea continuar?", "Aviso", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    oCnn.Close()
                    slog.Close()
                    Exit Sub
                End If

                BtSalir.Text = "Detener"
                BtSalir.ImageButton = ImageList1.Images(1)


                Try
                    If EsCodigoNumerico() Then

                        If cbDesde.Text.Length > 0 And cbHasta.Text.Length > 0 Then
                            ' Placeholder 1 is the image column and 2 the table. Example, "SELECT
                            ' Codigo FROM Articulos WHERE  NOT Imagen IS NULL AND Codigo>= 100 AND
                            ' Codigo<=200".
                            strSQL = "SELECT {0} FROM {2} WHERE  NOT {1} IS NULL AND {0}>= {3} AND {0}<={4}"
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text, _
                                   cbDesde.Text, cbHasta.Text)
                        ElseIf cbDesde.Text.Length > 0 Then
                            strSQL = "SELECT {0} FROM {2} WHERE  NOT {1} IS NULL AND {0}>= {3} "
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text, _
                                   cbDesde.Text)
                        ElseIf cbHasta.Text.Length > 0 Then
                            strSQL = "SELECT {0} FROM {2} WHERE   NOT {1} IS NULL AND {0}<={3}"
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text, _
                                   cbHasta.Text)
                        Else
                            strSQL = "SELECT {0} FROM {2} WHERE  NOT {1} IS NULL"
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text)
                        End If
                        ' Records which form of range was used. It is set only on this tab.
                        bPKNumerico = True
                    Else
                        If cbDesde.Text.Length > 0 And cbHasta.Text.Length > 0 Then
                            strSQL = "SELECT {0} FROM {2} WHERE  NOT {1} IS NULL AND {0}>= '{3}' AND {0}<='{4}'"
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text, _
                                   Replace(cbDesde.Text, "'", "''"), Replace(cbHasta.Text, "'", "''"))
                        ElseIf cbDesde.Text.Length > 0 Then
                            strSQL = "SELECT {0} FROM {2} WHERE  NOT {1} IS NULL AND {0}>= '{3}' "
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text, _
                                   Replace(cbDesde.Text, "'", "''"))
                        ElseIf cbHasta.Text.Length > 0 Then
                            strSQL = "SELECT {0} FROM {2} WHERE NOT {1} IS NULL AND {0}<='{3}' "
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text, _
                                   Replace(cbHasta.Text, "'", "''"))
                        Else
                            strSQL = "SELECT {0} FROM {2}  WHERE NOT {1} IS NULL"
                            strSQL = String.Format(strSQL, cbCampos.Text, cbCamposImagen.Text, cbTablas.Text)
                        End If
                        bPKNumerico = False
                    End If

                    Try
                        If cbServidor.Text = "SQL Server Compact" Then
                            oSQLDa = New SqlServerCe.SqlCeDataAdapter(strSQL, DirectCast(oCnn, SqlServerCe.SqlCeConnection))
                        Else
                            Dim oSQLCms As New SqlClient.SqlCommand
                            oSQLCms.Connection = DirectCast(oCnn, SqlClient.SqlConnection)
                            oSQLCms.CommandTimeout = 120
                            oSQLCms.CommandText = strSQL

                            oSQLDa = New SqlClient.SqlDataAdapter(oSQLCms)
                        End If

                        oDtt = New DataTable

                        oSQLDa.Fill(oDtt)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error al cargar los datos", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                        oCnn.Close()
                        Return
                    End Try
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error al ejecutar la select", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    oCnn.Close()
                    Return
                End Try
                btnCargarDatos.Enabled = False

                ' LeerDirectorioExportar runs one query per key in oDtt over oCnn and saves each
                ' picture as a file. Because it uses oCnn, the connection is closed only after it
                ' returns.
                LeerDirectorioExportar()
                oCnn.Close()


            Case TbArticulos.Name
                ' A picture must be loaded, an image path chosen and at least one article code
                ' typed. Otherwise only the message at the end is shown.
                If Not PB.Image Is Nothing AndAlso CObj(PB.Image) IsNot DBNull.Value _
                    AndAlso txtImagen.Text <> "" AndAlso txtArticulos.Text <> "" Then

                    Dim hayImagenes As Boolean = False

                    Try
                        ' These locals hide the form's oDtt and strSQL, so this tab leaves the
                        ' table used by import and export unchanged.
                        Dim oDtt As New DataTable
                        Dim strSQL As String

                        ' A comma-separated list becomes an IN list after the quotes are doubled.
                        ' Example, "A1,B2" gives IN ('A1','B2'). Spaces after the commas stay part
                        ' of the codes.
                        If InStr(txtArticulos.Text, ",") > 0 Then
                            strSQL = "SELECT * FROM {0} WHERE CodigoDeArticulo IN ('{1}')"
                            strSQL = String.Format(strSQL, cbTablas.Text, Replace(Replace(txtArticulos.Text, "'", "''"), ",", "','"))
                        Else
                            strSQL = "SELECT * FROM {0} WHERE CodigoDeArticulo='{1}'"
                            strSQL = String.Format(strSQL, cbTablas.Text, Replace(txtArticulos.Text, "'", "''"))
                        End If

                        ' The adapter is untyped, so Fill below is late bound for both adapter
                        ' types.
                        Dim objDtAt
                        If cbServidor.Text = "SQL Server Compact" Then
                            objDtAt = New SqlServerCe.SqlCeDataAdapter(strSQL, DirectCast(oCnn, SqlServerCe.SqlCeConnection))
                        Else
                            Dim oSQLCms As New SqlClient.SqlCommand
                            oSQLCms.Connection = DirectCast(oCnn, SqlClient.SqlConnection)
                            oSQLCms.CommandTimeout = 120
                            oSQLCms.CommandText = strSQL

                            objDtAt = New SqlClient.SqlDataAdapter(oSQLCms)
                        End If

                        objDtAt.Fill(oDtt)

                        ' No matching article ends the run before the buttons change, closing the
                        ' connection and the log.
                        If oDtt.Rows.Count = 0 Then
                            XtraMessageBox.Show("Código de artículo incorrecto.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            oCnn.Close()
                            slog.Close()
                            Exit Sub
                        End If

                        BtSalir.Text = "Detener"
                        BtSalir.ImageButton = ImageList1.Images(1)

                        btnCargarDatos.Enabled = False
                        Application.DoEvents()
                        pBar.Visible = True
                        pBar.Properties.Maximum = oDtt.Rows.Count
                        Dim fila As Integer = 0
                        ' Every matching article gets each checked picture slot, with its image
                        ' column, its modification-date column and the slot's label text.
                        While fila <= (oDtt.Rows.Count - 1)
                            If ckIma1.Checked Then
                                ' The call comes before OrElse, so it runs even when an earlier
                                ' call already returned True. Once True, hayImagenes stays True
                                ' and the run ends as failed.
                                hayImagenes = GuardarImagenesArticulo("Imagen", "FechaUltimaModificacionImagen1", lbIma1.Text, oDtt.Rows(fila).Item("CodigoDeArticulo")) OrElse hayImagenes
                            End If
                            If ckIma2.Checked Then
                                hayImagenes = GuardarImagenesArticulo("Imagen1", "FechaUltimaModificacionImagen2", lbIma2.Text, oDtt.Rows(fila).Item("CodigoDeArticulo")) OrElse hayImagenes
                            End If
                            If ckIma3.Checked Then
                                hayImagenes = GuardarImagenesArticulo("Imagen2", "FechaUltimaModificacionImagen3", lbIma3.Text, oDtt.Rows(fila).Item("CodigoDeArticulo")) OrElse hayImagenes
                            End If
                            Application.DoEvents()
                            pBar.Position = fila + 1
                            fila = fila + 1
                        End While

                        ' Renames the chosen picture file after the typed article text, with .jpg
                        ' always added. Characters Windows forbids in file names become the same
                        ' tokens used for export. Example, "A/1" gives "A#barranormal#1.jpg".
                        ' RenameFile takes only a new name, so the file stays in its folder.
                        If ckRenombrar.Checked Then
                            Try
                                Dim nombreArchivo As String
                                nombreArchivo = txtArticulos.Text
                                If InStr(nombreArchivo, "\") > 0 Then nombreArchivo = Replace(nombreArchivo, "\", "#barrainvertida#")
                                If InStr(nombreArchivo, "/") > 0 Then nombreArchivo = Replace(nombreArchivo, "/", "#barranormal#")
                                If InStr(nombreArchivo, "?") > 0 Then nombreArchivo = Replace(nombreArchivo, "?", "#interrogacion#")
                                If InStr(nombreArchivo, "*") > 0 Then nombreArchivo = Replace(nombreArchivo, "*", "#asterisco#")
                                If InStr(nombreArchivo, """") > 0 Then nombreArchivo = Replace(nombreArchivo, """", "#comillas#")
                                If InStr(nombreArchivo, ":") > 0 Then nombreArchivo = Replace(nombreArchivo, ":", "#2puntos#")
                                If InStr(nombreArchivo, "|") > 0 Then nombreArchivo = Replace(nombreArchivo, "|", "#pipe#")
                                If InStr(nombreArchivo, "<") > 0 Then nombreArchivo = Replace(nombreArchivo, "<", "#picomas#")
                                If InStr(nombreArchivo, ">") > 0 Then nombreArchivo = Replace(nombreArchivo, ">", "#picomenos#")
                                My.Computer.FileSystem.RenameFile(txtImagen.Text, nombreArchivo & ".jpg")
                            Catch ex As Exception
                                ' A failed rename only warns and does not mark the run as failed.
                                XtraMessageBox.Show("Error renombrando el archivo: " & ex.Message,
                                    "Aviso",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                            End Try
                        End If

                        ' Green OK is set only when no slot call returned True. The red message is
                        ' set after the cleanup below.
                        If Not hayImagenes Then
                            lbProceso.ForeColor = System.Drawing.Color.DarkGreen
                            lbProceso.Text = "Proceso completado OK"
                        End If

                    Catch ex As Exception
                        ' Any error in the lookup or the update counts as a failed run.
                        hayImagenes = True
                        MessageBox.Show(ex.Message, "Error al actualizar artículos", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    ' This cleanup runs after success and after the catch. It restores the button,
                    ' clears the inputs, resets the progress bar and closes the connection and the
                    ' log.
                    BtSalir.Text = "Salir"
                    BtSalir.ImageButton = ImageList1.Images(2)
                    txtImagen.Text = ""
                    txtArticulos.Text = ""
                    Application.DoEvents()

                    pBar.Properties.Maximum = 1
                    pBar.Properties.Minimum = 0
                    pBar.Visible = False
                    btnCargarDatos.Enabled = True
                    oCnn.Close()
                    slog.Close()

                    If hayImagenes Then
                        lbProceso.ForeColor = System.Drawing.Color.Red
                        lbProceso.Text = "Proceso completado K0"
                    End If
                Else
                    XtraMessageBox.Show("Debe seleccionar una imagen y un artículo que actualizar.", "Aviso",
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If


        End Select

    End Sub
#End Region

End Class
