' Event handlers for the main form. Loading sets Spanish editor texts and a default image folder,
' and fills the server list while blnCargando is True, which keeps the cascade handlers idle. The
' server, database, table and field combos are filled only on first entry while they are empty,
' and each TextChanged handler clears every combo below it, so a new choice higher up forces the
' lower ones to reload. Opening the TbArticulos tab reads the company flags and three image
' resolutions from SQL Server Compact or SQL Server, depending on cbServidor, and locks the
' connection controls; leaving the tab unlocks them. The article, image and resolution buttons
' then fill the fields that the load uses.
Partial Public Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' blnCargando stays True from here until the end, so setting server and default values during
    ''' startup does not clear the dependent combos through cbServidor_TextChanged.
    ''' </summary>
    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The localizer is kept in XELocalizer and made active so DevExpress editors show their
        ' built-in texts in es-ES.
        XELocalizer = New TelviZa.Win.Controls.Utils.XtraEditorsLocalizer("es-ES")

        ' Change XtraForms localization:
        DevExpress.XtraEditors.Controls.Localizer.Active = XELocalizer

        blnCargando = True

        ComprobarArgumentos()

        Me.btnCargarDatos.Visible = True
        ' Image 0 marks the load button and image 2 the exit state; BtSalir_Click sets image 2
        ' again when it turns "Detener" back into "Salir".
        Me.btnCargarDatos.ImageButton = Me.ImageList1.Images(0)
        Me.BtSalir.ImageButton = Me.ImageList1.Images(2)

        ' Asignamos el valor por defecto. 
        Dim strRuta As String
        ' GetDirectoryRoot returns the drive root with its trailing backslash, so a current
        ' directory of C:\Apps\Bin gives C:\ and the default becomes C:\VGE\Ima.
        strRuta = System.IO.Directory.GetDirectoryRoot(System.IO.Directory.GetCurrentDirectory) & "VGE\Ima"

        ' The folder is created if missing, so both folder boxes start on a path that exists.
        If System.IO.Directory.Exists(strRuta) = False Then System.IO.Directory.CreateDirectory(strRuta)

        Me.txtDirectorio.EditValue = strRuta
        Me.txtDirectorio1.EditValue = strRuta
        ' Index 2 selects the third entry of each extension list as the default.
        Me.cboExtension.SelectedIndex = 2
        Me.cboExtension1.SelectedIndex = 2

        ' This runs before blnCargando is cleared, so any text change it causes in cbServidor
        ' exits early instead of wiping the other combos.
        Me.CargarServidoresSQL()

        CargarValoresPorDefecto()

        blnCargando = False

    End Sub

    ''' <summary>
    ''' The dialog opens on the current folder; SelectedPath is copied back whatever the dialog
    ''' result, so Cancel leaves the old path. Concatenating with "" turns Nothing into an empty
    ''' string.
    ''' </summary>
    Private Sub txtDirectorio_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtDirectorio.ButtonClick
        Me.BrowseFolder.SelectedPath = Me.txtDirectorio.EditValue
        Me.BrowseFolder.ShowDialog()
        Me.txtDirectorio.Text = "" & Me.BrowseFolder.SelectedPath

    End Sub
    Private Sub txtDirectorio1_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtDirectorio1.ButtonClick
        Me.BrowseFolder.SelectedPath = Me.txtDirectorio1.EditValue
        Me.BrowseFolder.ShowDialog()
        Me.txtDirectorio1.Text = "" & Me.BrowseFolder.SelectedPath

    End Sub
    ''' <summary>
    ''' The same button stops a running load when its caption is "Detener" and closes the program
    ''' when it is "Salir".
    ''' </summary>
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click

        Dim myEx As Exception
        Me.Cursor = Cursors.Default

        ' bParar is set before either branch, so it stays True whether the button stops a load or
        ' exits.
        bParar = True
        ' Stopping restores the exit caption and image, re-enables loading and pumps messages so
        ' the change shows at once; setting Maximum equal to Minimum empties the progress bar.
        If Me.BtSalir.Text = "Detener" Then
            Me.BtSalir.Text = "Salir"
            Me.BtSalir.ImageButton = Me.ImageList1.Images(2)
            Me.btnCargarDatos.Enabled = True
            Application.DoEvents()
            Me.pBar.Properties.Maximum = pBar.Properties.Minimum
        Else
            ' Any exception from closing the log is swallowed, so the exit steps below still run.
            Try
                Call slog.Close()
            Catch myEx
            End Try

            ' The article picker form is disposed, then this form, and Application.Exit ends the
            ' message loop.
            Call ofrmArticulos.Dispose()
            Me.Finalize()
            Call Me.Dispose()

            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Extension mode disables the path-field combo; the folder and extension boxes are enabled
    ''' again only while sRuta is empty.
    ''' </summary>
    Private Sub PnExtension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PnExtension.Click

        Me.cbRuta.Enabled = False
        If Len(sRuta) = 0 Then
            Me.txtDirectorio.Enabled = True
            Me.cboExtension.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Path-field mode is the reverse: only the combo of path fields stays usable.
    ''' </summary>
    Private Sub PnRuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PnRuta.Click
        Me.cbRuta.Enabled = True
        Me.txtDirectorio.Enabled = False
        Me.cboExtension.Enabled = False
    End Sub

    ''' <summary>
    ''' During startup nothing is cleared. Otherwise, once the server list has items, every
    ''' dependent combo and both range bounds are emptied, the password is cleared and the user
    ''' resets to "vg".
    ''' </summary>
    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        If blnCargando Then Exit Sub

        If Me.cbServidor.Properties.Items.Count > 0 Then
            Me.cbBases.Properties.Items.Clear()
            Me.cbTablas.Properties.Items.Clear()
            Me.cbCampos.Properties.Items.Clear()
            Me.cbCamposImagen.Properties.Items.Clear()
            Me.cbRuta.Properties.Items.Clear()

            Me.cbTablas.Text = ""
            Me.cbBases.Text = ""
            Me.cbCampos.Text = ""
            Me.cbCamposImagen.Text = ""
            Me.cbRuta.Text = ""
            Me.cbDesde.Text = ""
            Me.cbHasta.Text = ""

            Me.cbDesde.Properties.Items.Clear()
            Me.cbHasta.Properties.Items.Clear()
            Me.txtPassword.Text = ""
            Me.txtUsuario.Text = "vg"
        End If
        ' A SQL Server Compact database is a file opened with a password only, so the user box is
        ' disabled and the file browse button is shown.
        If Me.cbServidor.Text = "SQL Server Compact" Then
            Me.txtUsuario.Enabled = False
            Me.btBuscar.Visible = True
        Else
            Me.txtUsuario.Enabled = True
            Me.btBuscar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Databases load on first entry only. For SQL Server Compact the file browser opens instead,
    ''' and only when no file has been chosen yet.
    ''' </summary>
    Private Sub cbBases_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If Me.cbBases.Properties.Items.Count = 0 Then
            If Me.cbServidor.Text <> "SQL Server Compact" Then
                Me.CargarBDDSQL()
            Else
                If Me.cbBases.Text = "" Then
                    btBuscar_Click(sender, e)
                End If
            End If
        End If
    End Sub

    Private Sub btBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuscar.Click
        Dim strRuta As String
        Dim Ruta As String

        ' Both connection strings built later carry this password, so browsing is refused until
        ' one is typed.
        If Me.txtPassword.Text = "" Then   'hay que controlar que al menos ponga password
            MsgBox("Introduzca password")
            Me.txtPassword.Focus()
            Exit Sub
        End If

        strRuta = System.Windows.Forms.Application.StartupPath

        Me.PFD.Filter = "sdf Files (*.sdf)|*.sdf"

        ' The start folder is a sibling of the program folder: StartupPath C:\Prog\Bin has its
        ' last "\" at position 8, Mid keeps C:\Prog\, and the result is C:\Prog\Server\Data.
        Me.PFD.InitialDirectory = Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "Server\Data"

        If Me.PFD.ShowDialog() <> DialogResult.OK Then Exit Sub
        Ruta = Me.PFD.FileName

        ' The chosen .sdf path becomes cbBases.Text, which the Compact connection strings use as
        ' Data Source.
        Me.cbBases.Text = Ruta
    End Sub

    ''' <summary>
    ''' A new database clears tables, fields, path fields and range values, but only once the
    ''' database list has items.
    ''' </summary>
    Private Sub cbBases_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.TextChanged
        If Me.cbBases.Properties.Items.Count > 0 Then
            Me.cbTablas.Properties.Items.Clear()
            Me.cbCampos.Properties.Items.Clear()
            Me.cbCamposImagen.Properties.Items.Clear()
            Me.cbRuta.Properties.Items.Clear()
            Me.cbTablas.Text = ""
            Me.cbCampos.Text = ""
            Me.cbCamposImagen.Text = ""
            Me.cbRuta.Text = ""
            Me.cbDesde.Text = ""
            Me.cbHasta.Text = ""
            Me.cbDesde.Properties.Items.Clear()
            Me.cbHasta.Properties.Items.Clear()
        End If
    End Sub

    Private Sub cbTablas_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTablas.Enter
        If Me.cbTablas.Properties.Items.Count = 0 Then
            CargarTablas()
        End If
    End Sub
    ''' <summary>
    ''' A new table clears every field list and the range bounds, since they all come from that
    ''' table.
    ''' </summary>
    Private Sub cbTablas_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTablas.TextChanged
        If Me.cbTablas.Properties.Items.Count > 0 Then
            Me.cbCampos.Properties.Items.Clear()
            Me.cbCamposImagen.Properties.Items.Clear()
            Me.cbRuta.Properties.Items.Clear()
            Me.cbCampos.Text = ""
            Me.cbCamposImagen.Text = ""
            Me.cbRuta.Text = ""
            Me.cbDesde.Text = ""
            Me.cbHasta.Text = ""
            Me.cbDesde.Properties.Items.Clear()
            Me.cbHasta.Properties.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The range bounds list values of the chosen field, so changing the field always empties them.
    ''' </summary>
    Private Sub cbCampos_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCampos.TextChanged
        Me.cbDesde.Text = ""
        Me.cbHasta.Text = ""
        Me.cbDesde.Properties.Items.Clear()
        Me.cbHasta.Properties.Items.Clear()
    End Sub
    Private Sub cbCampos_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCampos.Enter
        If Me.cbCampos.Properties.Items.Count = 0 Then
            CargarCampos()
        End If
    End Sub
    Private Sub cbCamposImagen_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCamposImagen.Enter
        If Me.cbCamposImagen.Properties.Items.Count = 0 Then
            CargarCamposImagen()
        End If
    End Sub

    Private Sub cbRuta_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRuta.Enter
        If Me.cbRuta.Properties.Items.Count = 0 Then
            CargarCamposRuta()
        End If
    End Sub
    ''' <summary>
    ''' Both bound combos use the same loader, and pressing either one runs it only while that
    ''' combo's list is empty.
    ''' </summary>
    Private Sub cbDesde_ButtonPressed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles cbDesde.ButtonPressed
        If Me.cbDesde.Properties.Items.Count = 0 Then
            CargarValorCamposPK()
        End If
    End Sub

    Private Sub cbHasta_ButtonPressed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles cbHasta.ButtonPressed
        If Me.cbHasta.Properties.Items.Count = 0 Then
            CargarValorCamposPK()
        End If
    End Sub

    ''' <summary>
    ''' On the articles tab, company settings are read with the current connection values and the
    ''' table and key field are fixed; any other tab restores the manual, range-based setup.
    ''' </summary>
    Private Sub Tab_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles Tab.SelectedPageChanged
        If e.Page.Name = "TbArticulos" Then
            Dim strSQL As String
            If Me.cbServidor.Text = "SQL Server Compact" Then
                Dim cn As System.Data.SqlServerCe.SqlCeConnection
                Dim cmd As System.Data.SqlServerCe.SqlCeCommand
                Dim cadConex As String
                cadConex = "Data Source=" & Me.cbBases.Text & ";Max Database Size =4091; Max Buffer Size = 1024; Password =" & Me.txtPassword.Text

                cn = Nothing
                cmd = New System.Data.SqlServerCe.SqlCeCommand
                Try
                    cn = New System.Data.SqlServerCe.SqlCeConnection(cadConex)
                    cn.Open()
                    cmd.Connection = cn

                    strSQL = "SELECT TallasColores FROM Empresa"
                    cmd.CommandText = strSQL
                    ' The scalar is converted to the size-and-colour flag, which later picks the
                    ' articles table.
                    bActivadasTallasYColores = cmd.ExecuteScalar


                    ' Each image resolution is read by its key from EmpresaParametros into
                    ' strResolucion1, strResolucion2 and strResolucion3.
                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='ResolucionImagen1'"
                    cmd.CommandText = strSQL
                    strResolucion1 = cmd.ExecuteScalar

                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='ResolucionImagen2'"
                    cmd.CommandText = strSQL
                    strResolucion2 = cmd.ExecuteScalar

                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='ResolucionImagen3'"
                    cmd.CommandText = strSQL
                    strResolucion3 = cmd.ExecuteScalar

                    cn.Close()
                Catch ex As Exception
                    cn.Close()
                End Try
            Else

                Dim cn As System.Data.SqlClient.SqlConnection
                Dim cmd As System.Data.SqlClient.SqlCommand
                Dim cadConex As String
                ' The SQL Server string uses the database, server, user and password boxes as they
                ' stand.
                cadConex = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text & ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text

                cn = Nothing
                cmd = New System.Data.SqlClient.SqlCommand
                Try
                    cn = New System.Data.SqlClient.SqlConnection(cadConex)
                    cn.Open()
                    cmd.Connection = cn

                    strSQL = "SELECT TallasColores FROM Empresa"
                    cmd.CommandText = strSQL
                    bActivadasTallasYColores = cmd.ExecuteScalar

                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='ResolucionImagen1'"
                    cmd.CommandText = strSQL
                    strResolucion1 = cmd.ExecuteScalar

                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='ResolucionImagen2'"
                    cmd.CommandText = strSQL
                    strResolucion2 = cmd.ExecuteScalar

                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='ResolucionImagen3'"
                    cmd.CommandText = strSQL
                    strResolucion3 = cmd.ExecuteScalar


                    cn.Close()
                Catch ex As Exception
                    cn.Close()
                End Try
            End If

            ' With sizes and colours active the articles live in ArticulosModelo, otherwise in
            ' Articulos; both use CodigoDeArticulo as the key field.
            If bActivadasTallasYColores Then
                Me.cbTablas.Text = "ArticulosModelo"
            Else
                Me.cbTablas.Text = "Articulos"
            End If
            Me.cbCampos.Text = "CodigoDeArticulo"

            Me.lbIma1.Text = ""
            Me.lbIma2.Text = ""
            Me.lbIma3.Text = ""

            ' With automatic resolution on, "0" is shown as "100 %" and any other value as pixels,
            ' so "800" gives "800 px", and that resolution's button is locked. An empty value
            ' unticks the matching image checkbox.
            If Me.ckResolucionAut.Checked Then
                If strResolucion1 <> "" Then
                    If strResolucion1 = "0" Then
                        Me.lbIma1.Text = "100 %"
                    Else
                        Me.lbIma1.Text = strResolucion1 & " px"
                    End If
                    Me.btRes1.Enabled = False
                Else
                    Me.ckIma1.Checked = False
                End If

                If strResolucion2 <> "" Then
                    If strResolucion2 = "0" Then
                        Me.lbIma2.Text = "100 %"
                    Else
                        Me.lbIma2.Text = strResolucion2 & " px"
                    End If

                    Me.btRes2.Enabled = False
                Else
                    Me.ckIma2.Checked = False
                End If

                If strResolucion3 <> "" Then
                    If strResolucion3 = "0" Then
                        Me.lbIma3.Text = "100 %"
                    Else
                        Me.lbIma3.Text = strResolucion3 & " px"
                    End If
                    Me.btRes3.Enabled = False
                Else
                    Me.ckIma3.Checked = False
                End If
            End If


            ' The connection and table controls are locked so the values read above stay in force
            ' on this tab, and the image group replaces the range group.
            Me.cbTablas.Enabled = False
            Me.cbCampos.Enabled = False
            Me.cbServidor.Enabled = False
            Me.cbBases.Enabled = False
            Me.cbCamposImagen.Enabled = False
            Me.txtUsuario.Enabled = False
            Me.txtPassword.Enabled = False
            Me.GCRangos.Enabled = False
            Me.GCRangos.Visible = False
            Me.GCImagenes.Enabled = True
            Me.GCImagenes.Visible = True
            Me.PnResolucion.Enabled = False
        Else
            Me.cbTablas.Enabled = True
            Me.cbCampos.Enabled = True
            Me.GCRangos.Enabled = True
            Me.GCRangos.Visible = True
            Me.txtUsuario.Enabled = True
            Me.txtPassword.Enabled = True
            Me.cbCamposImagen.Enabled = True
            Me.cbServidor.Enabled = True
            Me.cbBases.Enabled = True
            Me.GCImagenes.Enabled = False
            Me.GCImagenes.Visible = False
            Me.PnResolucion.Enabled = True

        End If

        ' Size and process labels are cleared on every tab change, whichever branch ran.
        Me.lbTam1.Text = ""
        Me.lbTam2.Text = ""
        Me.lbTam3.Text = ""

        Me.lbProceso.Text = ""

    End Sub

    Private Sub btArticulo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btArticulo.Click
        Dim strConex As String
        ' The connection string is built exactly as on the tab change, so it matches the values
        ' read there.
        If Me.cbServidor.Text = "SQL Server Compact" Then
            strConex = "Data Source=" & Me.cbBases.Text & ";Max Database Size =4091; Max Buffer Size = 1024; Password =" & Me.txtPassword.Text
        Else
            strConex = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text & ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text
        End If

        With ofrmArticulos
            ' The picker is set up again, with the wait cursor shown, only when it has no
            ' connection string yet or the string has changed; otherwise it just reloads its
            ' table.
            If .CadenaConexion Is Nothing OrElse .CadenaConexion <> strConex Then
                .SQLCompact = Me.cbServidor.Text = "SQL Server Compact"
                .CadenaConexion = strConex

                .TallasYColores = bActivadasTallasYColores
                Me.Cursor = Cursors.WaitCursor
                .CargarTabla()
                Me.Cursor = Cursors.Default
            Else
                .CargarTabla()
            End If

            ' The picker is modal; after it closes, its article code fills txtArticulos, and its
            ' image is shown only if no preview is loaded.
            .ShowDialog()

            Me.txtArticulos.Text = "" & .CodigoArticulo
            If Me.PB.Image Is Nothing AndAlso .Imagen IsNot Nothing Then
                Me.PB.Image = .Imagen
            End If

            ' A comma means several codes were chosen, so renaming is unticked and locked; a
            ' single code enables it again.
            If InStr(Me.txtArticulos.Text, ",") > 0 Then
                ckRenombrar.Checked = False
                ckRenombrar.Enabled = False
            Else
                ckRenombrar.Enabled = True
            End If
        End With

    End Sub

    Private Sub btImagen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btImagen.Click
        Me.PFD.Filter = "Imágenes (*.jpg;*.bmp;*.png;*.gif)|*.jpg;*.bmp;*.png;*.gif"
        Me.PFD.Title = "Seleccione una imagen"

        If Me.PFD.ShowDialog() = DialogResult.OK Then
            Me.txtImagen.Text = "" & Me.PFD.FileName

            ' The loaded image is copied into a new Bitmap and the original disposed, so
            ' Image.FromFile does not keep the file locked while it is previewed.
            Dim imagen As Image = Image.FromFile(Me.PFD.FileName)
            Dim archivo As Image = imagen
            imagen = New Bitmap(archivo)
            archivo.Dispose()

            Me.PB.Image = imagen
            ' A new image clears the size and process labels left from an earlier run.
            Me.lbTam1.Text = ""
            Me.lbTam2.Text = ""
            Me.lbTam3.Text = ""

            Me.lbProceso.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' Turning automatic resolution on repeats the tab's label logic but leaves the image
    ''' checkboxes alone; turning it off unlocks all three buttons and the manual panel.
    ''' </summary>
    Private Sub ckResolucionAut_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckResolucionAut.CheckStateChanged
        If Me.ckResolucionAut.Checked Then
            PnResolucion.Enabled = False
            If strResolucion1 <> "" Then
                If strResolucion1 = "0" Then
                    Me.lbIma1.Text = "100 %"
                Else
                    Me.lbIma1.Text = strResolucion1 & " px"
                End If
                Me.btRes1.Enabled = False
            End If
            If strResolucion2 <> "" Then
                If strResolucion2 = "0" Then
                    Me.lbIma2.Text = "100 %"
                Else
                    Me.lbIma2.Text = strResolucion2 & " px"
                End If
                Me.btRes2.Enabled = False
            End If
            If strResolucion3 <> "" Then
                If strResolucion3 = "0" Then
                    Me.lbIma3.Text = "100 %"
                Else
                    Me.lbIma3.Text = strResolucion3 & " px"
                End If
                Me.btRes3.Enabled = False
            End If
        Else
            Me.btRes1.Enabled = True
            Me.btRes2.Enabled = True
            Me.btRes3.Enabled = True
            PnResolucion.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The label takes the manual value in the same form as the automatic one: with Op2 ticked "50"
    ''' shows as "50 %", otherwise as "50 px".
    ''' </summary>
    Private Sub btRes1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btRes1.Click
        If Op2.Checked Then
            Me.lbIma1.Text = Me.txtPixeles.Text & " %"
        Else
            Me.lbIma1.Text = Me.txtPixeles.Text & " px"
        End If
    End Sub

    ''' <summary>
    ''' Same as btRes1_Click, but for the second image label.
    ''' </summary>
    Private Sub btRes2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btRes2.Click

        If Op2.Checked Then
            Me.lbIma2.Text = Me.txtPixeles.Text & " %"
        Else
            Me.lbIma2.Text = Me.txtPixeles.Text & " px"
        End If
    End Sub

    ''' <summary>
    ''' Same as btRes1_Click, but for the third image label.
    ''' </summary>
    Private Sub btRes3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btRes3.Click
        If Op2.Checked Then
            Me.lbIma3.Text = Me.txtPixeles.Text & " %"
        Else
            Me.lbIma3.Text = Me.txtPixeles.Text & " px"
        End If
    End Sub

End Class
