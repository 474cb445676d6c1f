' Handles the company-settings form's buttons, its text boxes and its logo picture. The Accept and
' Cancel buttons may save through GuardarDatosBD when taEmpresa has rows, and then dispose the
' form. When a text box's binding context changes, its text is copied into its Tag. When a code
' box loses focus with text that differs from that Tag, CargarDescripcionesDetalladas looks the
' code up, and a code that is not found is cleared with a message. So Tag holds the last accepted
' value. The logo moves between the "Logo" field of the first taEmpresa row, stored as a byte
' array, and the Bitmap shown in pi01.
Partial Public Class frmConfigurarEmpresaGeneral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves three buttons and chooses the action by comparing the sender's name in
    ''' upper case, so a renamed button matches no case and does nothing.
    ''' </summary>
    Private Sub btAceptar_Click(sender As Object, e As EventArgs) Handles btAceptar.Click, btCancelar.Click, Bt03.Click

        Select Case UCase(sender.name)
            Case UCase("btAceptar")
                ' The save only runs when the table holds a row. Its error is shown, and the form
                ' stays open so the changes can be saved again.
                If taEmpresa.Rows.Count > 0 Then
                    Try
                        ' A False result returns just like an exception, so the form stays open.
                        If Not GuardarDatosBD(True) Then Exit Sub
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        Exit Sub
                    End Try
                End If
                ' With no rows the form closes without saving.
                Me.Dispose()
            Case UCase("btCancelar")
                ' The question is asked only when bModificado is set, and DefaultButton2 makes No
                ' the default, so pressing Enter discards the changes.
                If bModificado = True Then
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If MsgBox(sStr, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        If taEmpresa.Rows.Count > 0 Then
                            Try
                                ' Here the result of GuardarDatosBD is ignored and an error only
                                ' shows a message, because the form is disposed below in every
                                ' case.
                                GuardarDatosBD(True)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    End If
                End If
                Me.Dispose()
            Case UCase("Bt03")
                ' An empty picture box passes Nothing to the selection dialog.
                Dim bMap = CType(pi01.Image, Bitmap)
                Dim bOk As Boolean = SeleccionarImagen(bMap)
                If Not bOk Then
                    MessageBox.Show("No se puede cargar la imagen", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Every one of the 29 boxes runs this when binding supplies its value. A code box whose
    ''' description box is still blank gets its description loaded, for the pairs 04/05, 06/07,
    ''' 15/16, 17/18, 19/20, 21/22, 23/24, 25/26 and 27/28.
    ''' </summary>
    Private Sub txt00_BindingContextChanged(sender As Object, e As EventArgs) Handles txt00.BindingContextChanged, txt01.BindingContextChanged, txt02.BindingContextChanged, txt03.BindingContextChanged, txt04.BindingContextChanged, txt05.BindingContextChanged, txt06.BindingContextChanged, txt07.BindingContextChanged, txt08.BindingContextChanged, txt09.BindingContextChanged, txt10.BindingContextChanged, txt11.BindingContextChanged, txt12.BindingContextChanged, txt13.BindingContextChanged, txt14.BindingContextChanged, txt15.BindingContextChanged, txt16.BindingContextChanged, txt17.BindingContextChanged, txt18.BindingContextChanged, txt19.BindingContextChanged, txt20.BindingContextChanged, txt21.BindingContextChanged, txt22.BindingContextChanged, txt23.BindingContextChanged, txt24.BindingContextChanged, txt25.BindingContextChanged, txt26.BindingContextChanged, txt27.BindingContextChanged, txt28.BindingContextChanged

        If txt04.Text <> "" And txt05.Text = "" Then CargarDescripcionesDetalladas(piLupa04, False)
        If txt06.Text <> "" And txt07.Text = "" Then CargarDescripcionesDetalladas(piLupa06, False)
        If txt15.Text <> "" And txt16.Text = "" Then CargarDescripcionesDetalladas(piLupa15, False)
        If txt17.Text <> "" And txt18.Text = "" Then CargarDescripcionesDetalladas(piLupa17, False)
        If txt19.Text <> "" And txt20.Text = "" Then CargarDescripcionesDetalladas(piLupa19, False)
        If txt21.Text <> "" And txt22.Text = "" Then CargarDescripcionesDetalladas(piLupa21, False)
        If txt23.Text <> "" And txt24.Text = "" Then CargarDescripcionesDetalladas(piLupa23, False)
        If txt25.Text <> "" And txt26.Text = "" Then CargarDescripcionesDetalladas(piLupa25, False)
        If txt27.Text <> "" And txt28.Text = "" Then CargarDescripcionesDetalladas(piLupa27, False)

        ' ck07 follows whether txt25 holds a value. When txt25 is empty, txt25 and its lookup icon
        ' are disabled. When it has a value, checking ck07 enables them through
        ' ck07_CheckedChanged.
        If txt25.Text = "" Then
            ck07.Checked = False
            txt25.Enabled = False
            piLupa25.Enabled = False
        Else
            ck07.Checked = True
        End If

        If txt27.Text = "" Then
            txt28.Text = ""
        End If

        ' The Tag keeps the bound value so that LostFocus can skip the lookup when nothing was
        ' edited.
        sender.tag = sender.text

    End Sub

    Private Sub txt04_CausesValidationChanged(sender As Object, e As EventArgs) Handles txt04.CausesValidationChanged
    End Sub

    ''' <summary>
    ''' Selecting the whole text lets typing replace the code at once.
    ''' </summary>
    Private Sub txt00_Enter(sender As Object, e As EventArgs) Handles txt00.Enter, txt01.Enter, txt02.Enter, txt03.Enter, txt04.Enter, txt05.Enter, txt06.Enter, txt07.Enter, txt08.Enter, txt09.Enter, txt10.Enter, txt11.Enter, txt12.Enter, txt13.Enter, txt14.Enter, txt15.Enter, txt16.Enter, txt17.Enter, txt18.Enter, txt19.Enter, txt20.Enter, txt21.Enter, txt22.Enter, txt23.Enter, txt24.Enter, txt25.Enter, txt26.Enter, txt27.Enter, txt28.Enter
        sender.selectall()
    End Sub

    Private Sub txt00_LostFocus(sender As Object, e As EventArgs) Handles txt00.LostFocus, txt01.LostFocus, txt02.LostFocus, txt03.LostFocus, txt04.LostFocus, txt05.LostFocus, txt06.LostFocus, txt07.LostFocus, txt08.LostFocus, txt09.LostFocus, txt10.LostFocus, txt11.LostFocus, txt12.LostFocus, txt13.LostFocus, txt14.LostFocus, txt15.LostFocus, txt16.LostFocus, txt17.LostFocus, txt18.LostFocus, txt19.LostFocus, txt20.LostFocus, txt21.LostFocus, txt22.LostFocus, txt23.LostFocus, txt24.LostFocus, txt25.LostFocus, txt26.LostFocus, txt27.LostFocus, txt28.LostFocus

        Dim bExist As Boolean
        Dim sCampo As String = ""

        ' While bBuscadora is set, leaving a box triggers no lookup.
        If bBuscadora Then Exit Sub
        ' For example, if txt04 was bound with "08001" and the user leaves it unchanged, Text
        ' equals Tag and no lookup runs.
        If sender.text = sender.tag Then Exit Sub

        Select Case UCase(sender.name)
            ' Only the nine boxes that have a lookup icon are checked. Other boxes keep any text.
            Case UCase("txt04"), UCase("txt06"), UCase("txt15"), UCase("txt17"), UCase("txt19"), UCase("txt21"), UCase("txt23"), UCase("txt25"), UCase("txt27")
                Select Case UCase(sender.name)
                    Case UCase("txt04")
                        sCampo = "Población"
                        CargarDescripcionesDetalladas(piLupa04, bExist)
                    Case UCase("txt06")
                        sCampo = "Provincia"
                        CargarDescripcionesDetalladas(piLupa06, bExist)
                    Case UCase("txt15")
                        sCampo = "idioma"
                        CargarDescripcionesDetalladas(piLupa15, bExist)
                    Case UCase("txt17")
                        sCampo = "País"
                        CargarDescripcionesDetalladas(piLupa17, bExist)
                    Case UCase("txt19")
                        sCampo = "Zona"
                        CargarDescripcionesDetalladas(piLupa19, bExist)
                    Case UCase("txt21")
                        sCampo = "Divisa"
                        CargarDescripcionesDetalladas(piLupa21, bExist)
                    ' Both txt21 and txt23 use the "Divisa" label in the not-found message.
                    Case UCase("txt23")
                        sCampo = "Divisa"
                        CargarDescripcionesDetalladas(piLupa23, bExist)
                    Case UCase("txt25")
                        sCampo = "SubCentral"
                        CargarDescripcionesDetalladas(piLupa25, bExist)
                    Case UCase("txt27")
                        sCampo = "Tienda"
                        ' Emptying txt27 clears its description txt28 without a lookup. bExist
                        ' stays False, but the empty text suppresses the message below.
                        If sender.text <> "" Then
                            CargarDescripcionesDetalladas(piLupa27, bExist)
                        Else
                            txt28.Text = ""
                        End If
                End Select
                ' For example, if "XYZ" is typed into txt19 and the lookup leaves bExist False,
                ' "Zona XYZ no existe." is shown, the box is emptied and focus goes back to it.
                If Not bExist And sender.Text <> "" Then
                    sStr = sCampo & Space(1) & sender.Text & " no existe."
                    MsgBox(sStr, vbOKOnly + vbCritical, Me.Text)
                    sender.Text = ""
                    sender.Focus()
                End If
                If bExist Then
                    ' Only a code that was found becomes the new Tag, so a rejected entry is
                    ' checked again the next time focus leaves the box.
                    sender.tag = sender.text
                End If
        End Select
    End Sub

    Private Sub piLupa01_Click(sender As Object, e As EventArgs) Handles piLupa27.Click, piLupa23.Click, piLupa21.Click, piLupa15.Click, piLupa17.Click, piLupa19.Click, piLupa04.Click, piLupa06.Click, piLupa25.Click
        ' The icon's own name tells Mostrar_Busquedas which lookup to open.
        Mostrar_Busquedas(sender.Name)
    End Sub

    Private Sub ck07_CheckedChanged(sender As Object, e As EventArgs) Handles ck07.CheckedChanged
        If ck07.Checked = True Then
            txt25.Enabled = True
            piLupa25.Enabled = True
        Else
            ' Unchecking also empties txt25 and txt26, so no SubCentral value stays on the form
            ' while the option is off.
            txt25.Enabled = False
            piLupa25.Enabled = False
            txt25.Text = ""
            txt26.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns the number in the control's name plus one. For "txt07" without sRaiz, the first
    ''' digit is at position 4, Mid gives "07", Val gives 7, and the result is 8. Passing sRaiz
    ''' "txt" starts at position 4 directly. Without sRaiz, the name must contain a digit, because
    ''' otherwise iCont stays 0, which Mid rejects.
    ''' </summary>
    Private Function Index(ByVal sender As Object, Optional ByVal sRaiz As String = "") As Integer

        Dim i As Integer, iCont As Integer
        Dim iDesplaza As Integer
        Dim sStr As String

        sStr = UCase(sender.name)

        If sRaiz <> "" Then
            iCont = Len(sRaiz) + 1
        Else
            For i = 1 To Len(sStr)
                If InStr("0123456789", Mid(sStr, i, 1)) Then
                    iCont = i
                    Exit For
                End If
            Next
        End If

        ' Val stops at the first character that is not part of a number, so "txt07a" still yields
        ' 7.
        iDesplaza = CInt(Val(Mid(sStr, iCont)))
        i = iDesplaza + 1

        Index = i

    End Function

    ''' <summary>
    ''' Saves the picture as JPEG to a temporary file, reads the whole file into a byte array,
    ''' assigns that array to the field and reloads pi01 from the same file. An empty picture sets
    ''' the field to Nothing instead. The JPEG encoding re-compresses the image on each save.
    ''' </summary>
    Private Function GrabarImagenACampoBD(ByRef oCampoImagen As Object, ByRef piImagen As Object) As Boolean

        Dim oImagen As Object

        Try
            oImagen = piImagen.image
            If oImagen Is Nothing Then
                oCampoImagen = Nothing
            Else
                Dim TempName2 As String = "TempName2.jpg"
                ' The file name is fixed, so each call overwrites the same file in the temp
                ' folder.
                Dim TempFile2 As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, TempName2)
                piImagen.Image.Save(TempFile2, System.Drawing.Imaging.ImageFormat.Jpeg)

                ' Create a filestream to read the file in that location
                Dim myFileStream As New System.IO.FileStream(TempFile2, IO.FileMode.Open)

                ' Create a FileInfo object to get the details of the file
                ' and its length
                Dim myFile As New System.IO.FileInfo(TempFile2)
                Dim lLongitud As Long = myFile.Length
                Dim lTamanyo As Long = Convert.ToInt32(lLongitud)

                ' Create a byte array that will contain all of the data in the file
                Dim Bytes(lTamanyo - 1) As Byte

                ' Read the data using the FileStream object we created
                myFileStream.Read(Bytes, 0, lTamanyo)

                ' Close the stream
                myFileStream.Close()

                ' Preview the image in an imageControl
                pi01.Load(TempFile2)

                oCampoImagen = Bytes
            End If
        Catch e As Exception
            ' Any error in saving, reading or loading is shown and the result is set to False.
            MessageBox.Show(e.Message)
            GrabarImagenACampoBD = False
        End Try

    End Function

    Private Sub CargarImagen()

        ' Only row 0 is read, so the table must hold at least one row. A DBNull logo clears the
        ' picture box.
        If taEmpresa.Rows(0).Item("Logo") IsNot DBNull.Value Then
            CargarImagenConCampoBD(taEmpresa.Rows(0).Item("Logo"), pi01, False)
        Else
            pi01.Image = Nothing
            pi01.Refresh()
        End If

    End Sub

    Private Sub GrabarImagen()

        Try
            ' The row's Item is passed ByRef, so Visual Basic copies the value assigned inside the
            ' call back into the Logo column.
            GrabarImagenACampoBD(taEmpresa.Rows(0).Item("Logo"), pi01)
        Catch e As Exception
            MessageBox.Show(e.Message, "No se ha podido grabar la imagen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Function SeleccionarImagen(ByVal bitmap As Bitmap) As Boolean

        Dim aFormulario As Form

        Try
            ' If a form with that name is already an MDI child of this form, it is only activated.
            ' Exit Try then skips the Return, so the function returns False.
            For Each aFormulario In Me.MdiChildren
                If aFormulario.Name = "frmSeleccionarImagen" Then
                    aFormulario.Activate()
                    Exit Try
                End If
            Next aFormulario
            Dim frm As New frmSeleccionarImagen
            frm.InicializarForm(bitmap)
            frm.ShowDialog()
            ' Only an accepted dialog replaces the logo. Cancelling still returns True and leaves
            ' pi01 unchanged.
            If frm.bAceptado Then
                pi01.Image = frm.oImagen
                pi01.Refresh()
            End If
            Return True
        Catch e As Exception
            MessageBox.Show(e.Message, "No se ha podido incorporar la imagen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            pi01.Image = Nothing
            pi01.Refresh()
        End Try

    End Function

    ''' <summary>
    ''' Decodes a byte-array field into a Bitmap and shows it. A DBNull field leaves the picture box
    ''' as it is.
    ''' </summary>
    Private Sub CargarImagenConCampoBD(ByRef oCampoImagen As Object, ByRef piImagen As Object, Optional bMostrarError As Boolean = True)

        Dim bmp As Bitmap
        Dim Bytes() As Byte
        Dim MS As IO.MemoryStream

        Try
            If oCampoImagen IsNot DBNull.Value Then
                Bytes = CType(oCampoImagen, Byte())
                ' The MemoryStream is not closed, because a Bitmap read from a stream needs that
                ' stream for as long as the image is in use.
                MS = New IO.MemoryStream(Bytes)
                bmp = New Bitmap(MS)
                piImagen.Image = bmp
            End If
        Catch e As Exception
            MessageBox.Show(e.Message, "No se puede mostrar la imagen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            piImagen.Image = Nothing
            piImagen.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Gives focus again to the control that already has it and selects all of its text if it is a
    ''' TextBox. The empty Catch swallows any exception, such as the one raised when there is no
    ''' active control.
    ''' </summary>
    Private Function ForzarActualizacionDataBinding() As Boolean

        Dim oControl As Control

        oControl = Me.ActiveControl

        Try
            oControl.Focus()

            If TypeOf oControl Is TextBox Then
                Dim textBox As TextBox = CType(oControl, TextBox)
                textBox.SelectAll()
            End If
        Catch
        End Try

    End Function

    Private Sub txt27_TextChanged(sender As Object, e As EventArgs) Handles txt27.TextChanged

    End Sub
End Class
