' Loads image files into a binary column of a SQL Server or SQL Server Compact table and lists the
' servers and databases a connection can use. GuardaImagen takes one file path, works out the key
' to match either from the file name or from row index of oDtt, and can skip files outside a
' Desde/Hasta range. It then optionally shrinks the image to a temporary JPEG, shows it in PB, and
' writes the file bytes into the first matching row through a data adapter and command builder.
' GuardarImagenesArticulo does the same for the image already in PB and one article code, also
' stamping dates and reporting the size. CargarServidoresSQL fills cbServidor, and its "SQL Server
' Compact" entry is what both save methods test to pick the provider used with oCnn.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO

Partial Public Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' index is read only when cbRuta is enabled, as the row of oDtt that supplies the key. Load
    ''' and database errors go to slog instead of being thrown, so a caller looping over files keeps
    ''' going.
    ''' </summary>
    Private Sub GuardaImagen(ByVal strFichero As String, Optional ByVal index As Integer = 0)
        Dim ImagenDentro As System.Drawing.Image
        Dim alto As Integer, ancho As Integer
        Dim callb As System.Drawing.Image.GetThumbnailImageAbort = Nothing
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim sDato1 As String
        Dim sSql As String
        Dim lNumero As Integer

        Dim bRedimensionar As Boolean = True

        Dim bGuardar As Boolean = True

        ' The range filter runs only in file-name mode with at least one bound; otherwise every
        ' file passes. The key is the path minus its 4-character extension and minus the directory
        ' plus its separator, so with txtDirectorio "C:\img" the file "C:\img\123.jpg" gives
        ' "123".
        If Not cbRuta.Enabled And (cbDesde.Text.Length > 0 Or cbHasta.Text.Length > 0) Then
            sDato1 = strFichero.Substring(0, Len(strFichero) - 4)
            sDato1 = sDato1.Substring(Len(txtDirectorio.EditValue) + 1)
            bGuardar = False
            ' These tokens turn back into characters Windows forbids in file names, so keys
            ' containing \ / ? * " : | < > can still be named as files. The same decoding is
            ' repeated further down and both copies must stay in step.
            If InStr(sDato1, "#barrainvertida#") > 0 Then
                sDato1 = Replace(sDato1, "#barrainvertida#", "\")
            End If
            If InStr(sDato1, "#barranormal#") > 0 Then
                sDato1 = Replace(sDato1, "#barranormal#", "/")
            End If
            If InStr(sDato1, "#interrogacion#") > 0 Then
                sDato1 = Replace(sDato1, "#interrogacion#", "?")
            End If
            If InStr(sDato1, "#asterisco#") > 0 Then
                sDato1 = Replace(sDato1, "#asterisco#", "*")
            End If
            If InStr(sDato1, "#comillas#") > 0 Then
                sDato1 = Replace(sDato1, "#comillas#", """")
            End If
            If InStr(sDato1, "#2puntos#") > 0 Then
                sDato1 = Replace(sDato1, "#2puntos#", ":")
            End If
            If InStr(sDato1, "#pipe#") > 0 Then
                sDato1 = Replace(sDato1, "#pipe#", "|")
            End If
            If InStr(sDato1, "#picomas#") > 0 Then
                sDato1 = Replace(sDato1, "#picomas#", "<")
            End If
            If InStr(sDato1, "#picomenos#") > 0 Then
                sDato1 = Replace(sDato1, "#picomenos#", ">")
            End If

            ' A non-numeric name makes CInt throw here, outside any Try, so the exception reaches
            ' the caller.
            If (EsCodigoNumerico) Then
                lNumero = CInt(sDato1)
                If cbDesde.Text.Length > 0 And cbHasta.Text.Length > 0 Then
                    If lNumero >= CInt(cbDesde.Text) And lNumero <= CInt(cbHasta.Text) Then
                        bGuardar = True
                    End If
                Else
                    If cbDesde.Text.Length > 0 Then
                        If lNumero >= CInt(cbDesde.Text) Then
                            bGuardar = True
                        End If
                    Else
                        If cbHasta.Text.Length > 0 Then
                            If lNumero <= CInt(cbHasta.Text) Then
                                bGuardar = True
                            End If
                        End If
                    End If
                End If
            Else
                ' Text keys compare as strings, so a bound of "C" excludes "C5" because the longer
                ' string sorts after it, and "10" sorts before "9".
                If cbDesde.Text.Length > 0 And cbHasta.Text.Length > 0 Then
                    If sDato1 >= cbDesde.Text And sDato1 <= cbHasta.Text Then
                        bGuardar = True
                    End If
                Else
                    If cbDesde.Text.Length > 0 Then
                        If sDato1 >= cbDesde.Text Then
                            bGuardar = True
                        End If
                    Else
                        If cbHasta.Text.Length > 0 Then
                            If sDato1 <= cbHasta.Text Then
                                bGuardar = True
                            End If
                        End If
                    End If
                End If
            End If
        Else
            bGuardar = True
        End If
        If bGuardar = False Then Exit Sub
        Try
            ' On a file that cannot be read as an image, the failure is logged and the file is
            ' skipped.
            ImagenDentro = System.Drawing.Image.FromFile(strFichero)

        Catch ex As Exception
            slog.WriteLine("No se puede importar la imagen: {0} por {1}", strFichero, ex.Message)
            Exit Sub
        End Try

        ' 100 in percent mode means no resizing, so the original file's bytes are stored
        ' unchanged.
        If Val(txtPixeles.Text) = 100 And Op2.Checked = True Then
            bRedimensionar = False
        End If

        Try


            If bRedimensionar = True Then

                ancho = ImagenDentro.Width
                alto = ImagenDentro.Height
                ' Pixel mode caps the longer side: 800x600 at 200 gives 200x150, 600x800 at 200
                ' gives 150x200. An image already within the limit keeps its size.
                If Op1.Checked = True Then
                    If alto >= ancho Then
                        If alto > Val(txtPixeles.Text) Then
                            ancho = Val(txtPixeles.Text) / alto * ancho
                            alto = Val(txtPixeles.Text)
                        End If
                    Else
                        If ancho > Val(txtPixeles.Text) Then
                            alto = Val(txtPixeles.Text) / ancho * alto
                            ancho = Val(txtPixeles.Text)
                        End If
                    End If
                Else
                    ' Percent mode divides by 100/value: 800x600 at 50 gives 100/50 = 2, so
                    ' 400x300; assigning to Integer rounds the result.
                    alto = alto / (100 / Val(txtPixeles.Text))
                    ancho = ancho / (100 / Val(txtPixeles.Text))
                End If
                ' The shrunken copy is written beside the source with ".t.jpg" appended; those 6
                ' characters plus the 4-character extension are why the key is later cut 10
                ' characters from the end.
                strFichero = strFichero & ".t.jpg"

                Dim ImagenOriginal As System.Drawing.Image = ImagenDentro
                ' Disposing the original after the Bitmap copy is made releases the lock
                ' Image.FromFile holds on the source file.
                ImagenDentro = New System.Drawing.Bitmap(ImagenOriginal, ancho, alto)
                ImagenOriginal.Dispose()
                ImagenDentro.Save(strFichero, Imaging.ImageFormat.Jpeg)

            End If

        Catch ex As Exception
            ' Resize failures show a message box rather than a log line, and the file is skipped.
            MsgBox("Error redimensionando la imagen")
            ImagenDentro.Dispose()
            Exit Sub
        End Try


        ' The new image is assigned before the previous one is disposed, so PB never displays a
        ' disposed image.
        Dim ImagenAnterior As System.Drawing.Image = PB.Image
        PB.Image = ImagenDentro
        If ImagenAnterior IsNot Nothing Then ImagenAnterior.Dispose()
        Try
            Dim oAdp
            Dim oCmd

            ' The key is recomputed here because strFichero may now carry the ".t.jpg" suffix.
            If Not cbRuta.Enabled Then
                If bRedimensionar = True Then
                    sDato1 = strFichero.Substring(0, Len(strFichero) - 10)
                Else
                    sDato1 = strFichero.Substring(0, Len(strFichero) - 4)
                End If

                sDato1 = sDato1.Substring(Len(txtDirectorio.EditValue) + 1)
                If InStr(sDato1, "#barrainvertida#") > 0 Then
                    sDato1 = Replace(sDato1, "#barrainvertida#", "\")
                End If
                If InStr(sDato1, "#barranormal#") > 0 Then
                    sDato1 = Replace(sDato1, "#barranormal#", "/")
                End If
                If InStr(sDato1, "#interrogacion#") > 0 Then
                    sDato1 = Replace(sDato1, "#interrogacion#", "?")
                End If
                If InStr(sDato1, "#asterisco#") > 0 Then
                    sDato1 = Replace(sDato1, "#asterisco#", "*")
                End If
                If InStr(sDato1, "#comillas#") > 0 Then
                    sDato1 = Replace(sDato1, "#comillas#", """")
                End If
                If InStr(sDato1, "#2puntos#") > 0 Then
                    sDato1 = Replace(sDato1, "#2puntos#", ":")
                End If
                If InStr(sDato1, "#pipe#") > 0 Then
                    sDato1 = Replace(sDato1, "#pipe#", "|")
                End If
                If InStr(sDato1, "#picomas#") > 0 Then
                    sDato1 = Replace(sDato1, "#picomas#", "<")
                End If
                If InStr(sDato1, "#picomenos#") > 0 Then
                    sDato1 = Replace(sDato1, "#picomenos#", ">")
                End If

                ' Table and key column go into the SQL as text from the combos; only the key value
                ' travels as the @valor parameter.
                sSql = String.Format("SELECT * FROM {0} WHERE {1}=@valor", cbTablas.Text, cbCampos.Text)
            Else
                ' Path mode takes the key from row index of oDtt, in the column named by cbCampos.
                sDato1 = Convert.ToString(oDtt.Rows(index)(cbCampos.Text))
                sSql = String.Format("SELECT * FROM {0} WHERE {1}=@valor", cbTablas.Text, cbCampos.Text)
            End If



            ' oAdp and oCmd are untyped, so the same later calls drive either provider; the
            ' command builder derives the UPDATE from this SELECT.
            If cbServidor.Text = "SQL Server Compact" Then
                oAdp = New SqlCeDataAdapter(sSql, CType(oCnn, SqlCeConnection))
                oCmd = New SqlCeCommandBuilder(oAdp)
            Else
                oAdp = New SqlDataAdapter(sSql, CType(oCnn, SqlConnection))
                oCmd = New SqlCommandBuilder(oAdp)
            End If
            oAdp.SelectCommand.Parameters.AddWithValue("@valor", sDato1)

            ' AddWithKey makes Fill bring primary-key metadata into the DataTable along with the
            ' rows.
            oAdp.MissingSchemaAction = MissingSchemaAction.AddWithKey

            ' The bytes come from the resized copy when one was made, otherwise from the original
            ' file.
            Dim oFst As New FileStream(strFichero, FileMode.OpenOrCreate, FileAccess.Read)
            Dim byData(oFst.Length - 1) As Byte
            oFst.Read(byData, 0, oFst.Length)
            oFst.Close()

            If bRedimensionar = True Then
                ' The temporary JPEG is deleted once read, so its bytes exist only in memory from
                ' here on.
                File.Delete(strFichero)
            End If


            oAdp.Fill(ds, cbTablas.Text)


            ' Only the first matching row is written; with no match nothing is stored and nothing
            ' is logged.
            If ds.Tables(cbTablas.Text).Rows.Count > 0 Then
                dr = ds.Tables(cbTablas.Text).Rows(0)
                dr.Item(cbCamposImagen.Text) = byData
                ' For these two tables a per-image date is also set: Imagen goes to
                ' FechaUltimaModificacionImagen1, Imagen1 to ...2 and Imagen2 to ...3. Any other
                ' image column leaves sCampoFecha empty, the assignment throws, and the catch logs
                ' it.
                If cbTablas.Text = "Articulos" Or cbTablas.Text = "ArticulosModelo" Then
                    Dim sCampoFecha As String = ""
                    Select Case cbCamposImagen.Text
                        Case "Imagen"
                            sCampoFecha = "FechaUltimaModificacionImagen1"
                        Case "Imagen1"
                            sCampoFecha = "FechaUltimaModificacionImagen2"
                        Case "Imagen2"
                            sCampoFecha = "FechaUltimaModificacionImagen3"
                    End Select
                    dr.Item(sCampoFecha) = Now
                    dr.Item("FechaUltimaModificacion") = Now
                End If
                oAdp.Update(ds, cbTablas.Text)
            End If

            oFst = Nothing
            oCmd = Nothing
            ds = Nothing
            oAdp = Nothing
        Catch ex As Exception
            slog.WriteLine("No se puede importar la imagen: {0} por {1}", strFichero, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False on success and True on error, after showing the message. sResolucion is
    ''' "&lt;number&gt; &lt;unit&gt;", such as "200 px" or "50 %". Campo1 is the image column and
    ''' Campo2 its date column. The article code is sArticulo, or txtArticulos when that is empty.
    ''' </summary>
    Private Function GuardarImagenesArticulo(ByVal Campo1 As String, ByVal Campo2 As String, ByVal sResolucion As String, Optional ByVal sArticulo As String = "") As Boolean
        'Guarda las imagenes para los articulos 
        Try

            Dim sImagen As String = txtImagen.Text
            Dim ImagenDentro As System.Drawing.Image = PB.Image
            Dim resolucion As Integer
            Dim alto, ancho As Long
            ' The number is everything before the first space: "200 px" has its space at position
            ' 4, so Mid takes "200". With no space Mid gets length -1 and throws, which ends in
            ' the True result.
            resolucion = CInt(Mid(sResolucion, 1, InStr(sResolucion, " ") - 1))
            ' Only the exact text "100 %" skips resizing, and then the file named in txtImagen is
            ' stored as it is.
            If sResolucion <> "100 %" Then
                alto = ImagenDentro.Height
                ancho = ImagenDentro.Width
                ' A "px" unit caps the longer side as in GuardaImagen; any other unit is a
                ' percentage, so 1200x900 at "50 %" becomes 600x450.
                If InStr(sResolucion, "px") > 0 Then
                    If alto >= ancho Then
                        If alto > resolucion Then
                            ancho = resolucion / alto * ancho
                            alto = resolucion
                        End If
                    Else
                        If ancho > resolucion Then
                            alto = resolucion / ancho * alto
                            ancho = resolucion
                        End If
                    End If
                Else
                    alto = alto / (100 / resolucion)
                    ancho = ancho / (100 / resolucion)
                End If

                sImagen = txtImagen.Text & ".t.jpg"
                ' Only the temporary Bitmap is disposed after saving; the image shown in PB stays
                ' in use.
                ImagenDentro = New System.Drawing.Bitmap(ImagenDentro, ancho, alto)
                ImagenDentro.Save(sImagen, Imaging.ImageFormat.Jpeg)
                ImagenDentro.Dispose()
            End If

            Dim sSql As String
            sSql = "SELECT * FROM {0} WHERE CodigoDeArticulo=@articulo"
            sSql = String.Format(sSql, cbTablas.Text)

            Dim ds As New DataSet
            Dim oAdp
            Dim oCmd

            If cbServidor.Text = "SQL Server Compact" Then
                oAdp = New SqlCeDataAdapter(sSql, CType(oCnn, SqlCeConnection))
                oCmd = New SqlCeCommandBuilder(oAdp)
            Else
                oAdp = New SqlDataAdapter(sSql, CType(oCnn, SqlConnection))
                oCmd = New SqlCommandBuilder(oAdp)
            End If
            oAdp.SelectCommand.Parameters.AddWithValue("@articulo", IIf(sArticulo = "", txtArticulos.Text, sArticulo))

            oAdp.MissingSchemaAction = MissingSchemaAction.AddWithKey

            Dim oFst As New FileStream(sImagen, FileMode.OpenOrCreate, FileAccess.Read)
            Dim byData(oFst.Length - 1) As Byte
            oFst.Read(byData, 0, oFst.Length)

            'Informamos del tamaño
            Select Case Campo1
                Case "Imagen"
                    ' The size is rounded to whole kilobytes: 153600 bytes shows as "150 KB".
                    lbTam1.Text = Math.Round(oFst.Length / 1024, 0) & " KB"
                Case "Imagen1"
                    lbTam2.Text = Math.Round(oFst.Length / 1024, 0) & " KB"
                Case "Imagen2"
                    lbTam3.Text = Math.Round(oFst.Length / 1024, 0) & " KB"
            End Select

            oFst.Close()

            If sResolucion <> "100 %" Then
                File.Delete(sImagen)
            End If

            oAdp.Fill(ds, cbTablas.Text)

            Dim dr As DataRow
            ' With no row for the article, Rows(0) throws and the method reports the error and
            ' returns True.
            dr = ds.Tables(cbTablas.Text).Rows(0)
            dr.Item(Campo1) = byData
            dr.Item(Campo2) = Now
            dr.Item("FechaUltimaModificacion") = Now
            oAdp.Update(ds, cbTablas.Text)

            oFst = Nothing
            oCmd = Nothing
            ds = Nothing
            oAdp = Nothing


            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
            Return True
        End Try


    End Function

    ''' <summary>
    ''' EnumAvailableSqlServers(False) searches the network, not just the local machine, and can be
    ''' slow, hence the wait cursor. Named instances are listed as "Server\Instance" and default
    ''' instances as "Server" alone.
    ''' </summary>
    Private Sub CargarServidoresSQL()
        Dim dr As DataRow
        Dim TableServers As DataTable
        Dim strSrv As String
        Dim strSql As String = ""

        Try
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            TableServers = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers(False)



            cbServidor.Properties.Items.Clear()
            For Each dr In TableServers.Rows
                ' And evaluates both sides, which works because DBNull.ToString returns an empty
                ' string rather than throwing.
                If dr("Instance") IsNot System.DBNull.Value And _
                    dr("Instance").ToString.Length > 0 Then
                    strSrv = dr("Server").ToString & "\" & _
                        dr("Instance").ToString
                Else
                    strSrv = dr("Server").ToString
                End If
                cbServidor.Properties.Items.Add(strSrv)
            Next

            ' The Compact entry is always added last, even when no servers were found.
            cbServidor.Properties.Items.Add("SQL Server Compact")
            Me.Cursor = Windows.Forms.Cursors.Default
        Catch se As Exception
            Me.Cursor = Windows.Forms.Cursors.Default
            MsgBox("Error conectando con servidores: " & se.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Connects to the Master catalog with the user and password typed in the form and adds each
    ''' non-system database name to cbBases. cbBases is not cleared here, so every call appends to
    ''' what it already holds. An empty cbServidor returns without connecting.
    ''' </summary>
    Private Sub CargarBDDSQL()
        If cbServidor.Text = "" Then Exit Sub
        Dim cnx As SqlClient.SqlConnection
        Dim sVals As String
        Dim tTablaTemp As DataTable
        Dim lContatempBases As Integer
        Try

            Dim sSql As String
            sVals = "Initial Catalog=Master;Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPassword.Text
            cnx = New SqlClient.SqlConnection
            cnx.ConnectionString = sVals
            cnx.Open()

            ' An empty password uses the fully qualified master.dbo.sysdatabases; otherwise the
            ' bare name resolves in Master from the connection string. Both queries drop the four
            ' system databases regardless of case.
            If txtPassword.Text = "" Then
                sSql = "SELECT Name FROM master.dbo.sysdatabases WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                sSql = sSql & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            Else
                sSql = "SELECT Name FROM SYSDATABASES WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                sSql = sSql & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            End If
            Dim oDsSql As New DataSet
            Dim oCmd As New SqlClient.SqlCommand(sSql, cnx)
            Dim oAdp As New SqlClient.SqlDataAdapter(oCmd)
            oAdp.Fill(oDsSql)
            ' Copy detaches the table from its DataSet before its rows are read.
            tTablaTemp = oDsSql.Tables(0).Copy

            If tTablaTemp.Rows.Count > 0 Then
                For lContatempBases = 0 To tTablaTemp.Rows.Count - 1
                    cbBases.Properties.Items.Add(tTablaTemp.Rows(lContatempBases).Item("Name"))
                Next
            End If

        Catch se As Exception
            MsgBox("Error abriendo empresa " & se.Message, MsgBoxStyle.Critical)
        Finally
            ' Finally disposes the connection on success and on failure; cnx is Nothing only if
            ' the error came before it was created.
            If cnx IsNot Nothing Then
                cnx.Dispose()
            End If
        End Try
    End Sub

End Class
