''' <summary>
''' Lets the user pick a picture, preview it scaled so its longer side fits a chosen pixel limit,
''' and accept or cancel, leaving the outcome in oImagen and bAceptado for the caller. pi02 keeps
''' the unscaled source while pi01 shows the scaled copy, and each size option rebuilds pi01 from
''' pi02 and saves it as a JPEG in a temp file to report its size. InicializarForm must run first
''' because it sets the temp path and can preload a bitmap. Loading a new source forces RadioButton8
''' to be re-checked so the preview is rebuilt at original size.
''' </summary>
Public Class frmSeleccionarImagen


    ''' <summary>
    ''' Result for the caller: the scaled preview taken from pi01 on accept, or Nothing when the
    ''' delete box was ticked, since that clears pi01.
    ''' </summary>
    Public oImagen As Image
    ''' <summary>
    ''' Set to True only by bt01 and to False only by bt02.
    ''' </summary>
    Public bAceptado As Boolean
    Dim curFileName As String = ""
    ''' <summary>
    ''' Path of the JPEG written by every rescale; it is set only in InicializarForm.
    ''' </summary>
    Dim TempPath As String


    Public Sub InicializarForm(ByVal bitmap As Bitmap)
        Try

            Const TempName As String = "TempName.jpg"
            ' The name is fixed, so each rescale overwrites the same temp file.
            TempPath = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, TempName)

            If Not bitmap Is Nothing Then
                Me.pi01.Image = bitmap
                Me.pi02.Image = bitmap
                ' Unchecking first makes CheckedChanged fire even when RadioButton8 was already
                ' selected, so the preview is rebuilt at original size from the new bitmap.
                If Me.RadioButton8.Checked = True Then Me.RadioButton8.Checked = False
                Me.RadioButton8.Checked = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged, RadioButton3.CheckedChanged, RadioButton2.CheckedChanged, RadioButton1.CheckedChanged, RadioButton8.CheckedChanged, RadioButton7.CheckedChanged, RadioButton6.CheckedChanged, RadioButton5.CheckedChanged
        Try
            Dim lMaxPixeles As Long = 0
            ' A change of selection also fires for the button being unchecked, and only the
            ' checked one acts. While "Borrar imagen" is ticked the preview stays empty, so the
            ' accept still deletes the picture.
            If sender.checked AndAlso Not CheckBox1.Checked Then
                ' Each limit applies to the longer side of the image; RadioButton8 maps to 0,
                ' which means keep the original size.
                Select Case sender.name
                    Case "RadioButton1"
                        lMaxPixeles = 120
                    Case "RadioButton2"
                        lMaxPixeles = 320
                    Case "RadioButton3"
                        lMaxPixeles = 480
                    Case "RadioButton4"
                        lMaxPixeles = 640
                    Case "RadioButton5"
                        lMaxPixeles = 800
                    Case "RadioButton6"
                        lMaxPixeles = 1200
                    Case "RadioButton7"
                        lMaxPixeles = 1600
                    Case "RadioButton8"
                        lMaxPixeles = 0
                End Select
                If Not CrearImagenTemporalConTamañoEspecifico(lMaxPixeles) Then
                    Dim sMessage As String = "Se ha producido un error durante el escalado de la imagen."
                    MessageBox.Show(sMessage)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub Bt03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt03.Click
        If SeleccionarImagen() Then
            If Me.RadioButton8.Checked = True Then Me.RadioButton8.Checked = False
            Me.RadioButton8.Checked = True
        End If
    End Sub
    Private Function SeleccionarImagen() As Boolean
        Dim bImageSelected As Boolean = False
        Try

            Dim fDialog As New OpenFileDialog()

            fDialog.Filter = "Jpeg (*.jpg)|*.jpg| Bitmaps (*.bmp)|*.bmp"
            Dim filter As String = fDialog.Filter

            fDialog.Title = "Abrir fichero imagen"
            If fDialog.ShowDialog() = DialogResult.OK Then
                curFileName = fDialog.FileName
                bImageSelected = True
            Else
                ' A cancelled dialog returns False and leaves both picture boxes as they were.
                Return False
            End If

            If bImageSelected Then
                Dim fs As New System.IO.FileStream(curFileName, IO.FileMode.Open, IO.FileAccess.Read)
                Dim fileinfo As New System.IO.FileInfo(curFileName)
                Dim FileLength As Long = fileinfo.Length
                Dim nFileLen As Int64 = Convert.ToInt32(FileLength)
                Dim imgByteArray(nFileLen) As Byte
                fs.Read(imgByteArray, 0, nFileLen)
                fs.Close()

                ' pi02 gets the same Image object as pi01, so both show the full-size picture
                ' until a size option replaces pi01.
                pi01.Load(curFileName)
                pi02.Image = pi01.Image

                imgByteArray = Nothing
                Return True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try


    End Function
    Private Function CrearImagenTemporalConTamañoEspecifico(Optional ByVal lMaxPixeles As Long = 0) As Boolean
        Try
            ' With no source there is nothing to scale, and this counts as success.
            If pi02.Image Is Nothing Then Return True

            Dim bmp As Bitmap
            If lMaxPixeles >= 0 Then
                ' Scaling a copy of pi02 means every size choice starts from the original, not
                ' from an earlier scaled result.
                Dim img As New Bitmap(pi02.Image)
                Dim lMayor As Long

                If img.Width > img.Height Then
                    lMayor = img.Width
                Else
                    lMayor = img.Height
                End If

                Dim fZoom As Single
                If lMaxPixeles = 0 Then
                    fZoom = 1
                Else
                    ' Example: a 2000x1500 source with limit 640 gives zoom 0.32 and a 640x480
                    ' result; sources smaller than the limit are enlarged, since the zoom is then
                    ' above 1.
                    fZoom = Single.Parse(lMaxPixeles / lMayor)
                End If

                bmp = New Bitmap(CInt(img.Width * fZoom), CInt(img.Height * fZoom))
                Dim gfx As Graphics = Graphics.FromImage(bmp)
                ' The destination rectangle is one pixel wider and taller than the bitmap; the
                ' extra row and column fall outside it and are clipped.
                gfx.DrawImage(img, 0, 0, bmp.Width + 1, bmp.Height + 1)

                pi01.Image = bmp

                Try
                    pi01.Image.Save(TempPath, Imaging.ImageFormat.Jpeg)
                    ' The size shown comes from the saved JPEG on disk, so it reflects the encoded
                    ' file rather than the bitmap in memory.
                    Label2.Text = bmp.Width & "x" & bmp.Height & "   (" & getTamFile(TempPath) & ") "
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                    Return False
                End Try
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function
    Public Function getTamFile(ByVal path As String) As String
        Dim _FileInfo As New System.IO.FileInfo(path)
        If _FileInfo.Exists Then
            ' Example: 1,572,864 bytes is 1536 KB, above 1024, so it shows "1.5 Mb"; exactly 1024
            ' KB still shows in Kb.
            If _FileInfo.Length / 1024 > 1024 Then
                Return Math.Round((_FileInfo.Length / 1024 / 1024), 2).ToString + " Mb"

            Else
                Return Math.Round((_FileInfo.Length / 1024), 2).ToString + " Kb"


            End If
        Else
            ' A missing file yields an empty string, so the label then shows only the dimensions.
            getTamFile = String.Empty
        End If
    End Function

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        Try
            ' Clearing pi01 makes an accept return Nothing in oImagen; unticking re-checks
            ' RadioButton8 to rebuild the original-size preview.
            If sender.checked = True Then
                pi01.Image = Nothing
                pi01.Refresh()
            Else
                If Me.RadioButton8.Checked = True Then Me.RadioButton8.Checked = False
                Me.RadioButton8.Checked = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub bt01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt01.Click, bt02.Click, Bt03.Click
        Select Case sender.name
            Case "bt01"
                oImagen = pi01.Image
                ' On accept the chosen file name is replaced by the temp JPEG path, which holds
                ' the accepted preview as last saved.
                curFileName = TempPath
                bAceptado = True
                ' Dispose closes the form; the caller reads oImagen and bAceptado afterwards.
                Me.Dispose()
            Case "bt02"
                bAceptado = False
                Me.Dispose()
            Case "bt03"
                If SeleccionarImagen() Then
                    If Me.RadioButton8.Checked = True Then Me.RadioButton8.Checked = False
                    Me.RadioButton8.Checked = True
                End If
        End Select
    End Sub

End Class
